' Shared helpers read and write XML files and get or set values in XmlDocument trees, mostly text
' held in CDATA sections. SaveXML writes a document as UTF-8 through xmlEncoding, and ReadFile
' loads a file back as a string, reporting failures through an ApplicationError instead of
' throwing. The lookup and setter methods scan only the direct children of the node they are given
' and match names exactly. They treat a value as present only when it is the first child and is a
' CDATA section. The PrepareDocElement overloads build new child elements, and the attribute
' getters turn blank attribute values into an empty string or zero.
Imports System.IO
Imports System.Text
Imports System.Xml
Imports System.Xml.Schema
Imports Cydalio.Common.ErrorInfo

Public Class XMLHelper

    ''' <summary>
    ''' The encoding report and configuration files are written in; ReadFile finds it by its byte
    ''' order mark.
    ''' </summary>
    Public Shared ReadOnly xmlEncoding As Encoding = Encoding.UTF8

    Public Shared Sub SaveXML(ByVal Document As XmlDocument, ByVal Filename As String)
        ' The False argument overwrites an existing file rather than appending to it.
        ' Encoding.UTF8 makes the writer emit a byte order mark before the document.
        Using MyWriter As New StreamWriter(Filename, False, xmlEncoding)
            Document.Save(MyWriter)
        End Using
    End Sub

    ''' <summary>
    ''' Read XML File
    ''' </summary>
    Public Shared Function ReadFile(ByVal Filename As String, ByRef MyErrorInfo As ApplicationError) As String

        Dim MyFileStream As FileStream = Nothing
        Dim MyStreamReader As StreamReader = Nothing
        Dim MyString As String = ""

        ' Cleared first so a caller can treat Nothing after the call as success. When an exception
        ' is caught, the error is set and the empty string is returned.
        MyErrorInfo = Nothing

        Try
            Dim MyFileInfo As New FileInfo(Filename)

            MyFileStream = MyFileInfo.OpenRead

            If MyFileStream.CanRead() Then

                ' This StreamReader constructor still honours a byte order mark, so
                ' Encoding.Default only decides how a file without one is decoded.
                MyStreamReader = New StreamReader(MyFileStream, Encoding.Default)

                MyString = MyStreamReader.ReadToEnd

            End If

        Catch MyException As Exception

            ' Any exception from opening or reading, such as a missing file or denied access, is
            ' caught here and turned into a standard-severity error tagged with this class name.
            MyErrorInfo = New ApplicationError(ErrorTypeEnum.Exception, ErrorSeverityEnum.Standard, MyException, "XMLHelper")

        Finally

            ' Both objects are closed in Finally so the file handle is released on success and
            ' failure alike; closing the reader also closes the stream beneath it.
            If MyStreamReader IsNot Nothing Then

                MyStreamReader.Close()

            End If

            If MyFileStream IsNot Nothing Then

                MyFileStream.Close()

            End If

        End Try

        Return MyString

    End Function

    ''' <summary>
    ''' Update Xml part
    ''' </summary>
    Public Shared Function Xml2String(ByVal XMLString As String) As String

        Dim MyString As String

        MyString = XMLString

        ' "&amp;" must be replaced last. For example, "&amp;lt;" becomes "&lt;" and stays that
        ' way. Replacing it first would produce "<".
        MyString = Replace(MyString, "&quot;", """")

        MyString = Replace(MyString, "&apos;", "'")

        MyString = Replace(MyString, "&gt;", ">")

        MyString = Replace(MyString, "&lt;", "<")

        MyString = Replace(MyString, "&amp;", "&")

        Return MyString

    End Function

    ''' <summary>
    ''' Get Coding Format
    ''' </summary>
    Public Shared Function GetEncoding(ByVal XMLString As String) As String
        ' Both sides are upper-cased, so the search ignores case. Names are tried in the listed
        ' order and the first hit is returned. For example, text naming both utf-16 and utf-8
        ' returns "UTF-16", because that name is checked first.
        If (XMLString.ToUpper().IndexOf("UTF-16".ToUpper()) > 0) = True Then Return "UTF-16"
        If (XMLString.ToUpper().IndexOf("UTF-8".ToUpper()) > 0) = True Then Return "UTF-8"
        If (XMLString.ToUpper().IndexOf("Windows-1250".ToUpper()) > 0) = True Then Return "Windows-1250"
        If (XMLString.ToUpper().IndexOf("Windows-1252".ToUpper()) > 0) = True Then Return "Windows-1252"
        If (XMLString.ToUpper().IndexOf("ISO-10646-UCS-2".ToUpper()) > 0) = True Then Return "ISO-10646-UCS-2"
        If (XMLString.ToUpper().IndexOf("ISO-10646-UCS-4".ToUpper()) > 0) = True Then Return "ISO-10646-UCS-4"
        If (XMLString.ToUpper().IndexOf("ISO-8859-1".ToUpper()) > 0) = True Then Return "ISO-8859-1"
        If (XMLString.ToUpper().IndexOf("ISO-8859-2".ToUpper()) > 0) = True Then Return "ISO-8859-2"
        If (XMLString.ToUpper().IndexOf("ISO-8859-3".ToUpper()) > 0) = True Then Return "ISO-8859-3"
        If (XMLString.ToUpper().IndexOf("ISO-8859-4".ToUpper()) > 0) = True Then Return "ISO-8859-4"
        If (XMLString.ToUpper().IndexOf("ISO-8859-5".ToUpper()) > 0) = True Then Return "ISO-8859-5"
        If (XMLString.ToUpper().IndexOf("ISO-8859-6".ToUpper()) > 0) = True Then Return "ISO-8859-6"
        If (XMLString.ToUpper().IndexOf("ISO-8859-7".ToUpper()) > 0) = True Then Return "ISO-8859-7"
        If (XMLString.ToUpper().IndexOf("ISO-8859-8".ToUpper()) > 0) = True Then Return "ISO-8859-8"
        If (XMLString.ToUpper().IndexOf("ISO-8859-9".ToUpper()) > 0) = True Then Return "ISO-8859-9"
        If (XMLString.ToUpper().IndexOf("ISO-2022-JP".ToUpper()) > 0) = True Then Return "ISO-2022-JP"
        If (XMLString.ToUpper().IndexOf("Shift_JIS".ToUpper()) > 0) = True Then Return "Shift_JIS"
        If (XMLString.ToUpper().IndexOf("EUC-JP".ToUpper()) > 0) = True Then Return "EUC-JP"
        ' Text naming none of the listed encodings falls back to "UTF-16".
        Return "UTF-16"
    End Function

    ''' <summary>
    ''' Parse Cdata section
    ''' </summary>
    Public Shared Function ParseCDataSection(ByVal MyRootElement As XmlNode) As String

        Dim MyValue As String

        ' Only the first child is examined, and its type must be exactly XmlCDataSection. An
        ' element whose first child is text, whitespace or another element yields an empty string
        ' even if a CDATA section follows. For example, <a><![CDATA[x]]></a> gives "x".
        If MyRootElement Is Nothing Then

            MyValue = String.Empty

        ElseIf MyRootElement.ChildNodes Is Nothing Then

            MyValue = String.Empty

        ElseIf MyRootElement.ChildNodes.Count <= 0 Then

            MyValue = String.Empty

        ElseIf MyRootElement.ChildNodes(0).GetType Is GetType(XmlCDataSection) Then

            MyValue = CType(MyRootElement.ChildNodes(0), XmlCDataSection).Value

        Else

            MyValue = String.Empty

        End If

        Return MyValue

    End Function

    ''' <summary>
    ''' Parse Cdata section
    ''' </summary>
    Public Shared Function ParseCDataSection(ByVal MyRootElement As XmlNode, ByVal MyElementName As String) As String

        Dim MyValue As String
        Dim MyNode As XmlNode
        Dim MyOdd As Boolean

        If MyRootElement Is Nothing Then

            MyValue = String.Empty

        ElseIf MyRootElement.ChildNodes Is Nothing Then

            MyValue = String.Empty

        ElseIf MyRootElement.ChildNodes.Count <= 0 Then

            MyValue = String.Empty

        Else

            ' Direct children are scanned in document order, and names are compared
            ' case-sensitively, including any prefix. A matching element whose first child is not
            ' CDATA is skipped and the search goes on, so the first matching element that does
            ' hold CDATA supplies the value.
            For Each MyNode In MyRootElement.ChildNodes

                If MyNode.Name.Equals(MyElementName) Then

                    If MyNode.ChildNodes.Count > 0 Then

                        MyOdd = MyNode.ChildNodes(0).GetType Is GetType(XmlCDataSection)

                        If MyOdd Then

                            MyValue = CType(MyNode.ChildNodes(0), XmlCDataSection).Value

                            Return MyValue

                        End If

                    End If

                End If

            Next

            ' Reached when no child matched the name or none of the matching children held CDATA.
            MyValue = String.Empty

        End If

        Return MyValue

    End Function

    ''' <summary>
    ''' Get Xml Node
    ''' </summary>
    Public Shared Function GetXmlNode(ByVal MyRootElement As XmlNode, ByVal MyElementName As String) As XmlNode

        Dim MyNode As XmlNode

        If MyRootElement Is Nothing Then

            Return Nothing

        End If

        If MyRootElement.ChildNodes Is Nothing Then

            Return Nothing

        End If

        If MyRootElement.ChildNodes.Count <= 0 Then

            Return Nothing

        End If

        ' Only direct children are searched, not deeper descendants; the first exact-name match is
        ' returned, and Nothing means there was no match.
        For Each MyNode In MyRootElement.ChildNodes

            If MyNode.Name.Equals(MyElementName) Then

                Return MyNode

            End If

        Next

        Return Nothing

    End Function

    ''' <summary>
    ''' Set CData Section Value
    ''' </summary>
    Public Shared Sub SetCDataSectionValue(ByVal MyRootElement As XmlNode, ByVal MyValue As String)

        Dim MyOdd As Boolean

        If MyRootElement Is Nothing Then

            Exit Sub

        End If

        If MyRootElement.ChildNodes Is Nothing Then

            Exit Sub

        End If

        If MyRootElement.ChildNodes.Count <= 0 Then

            Exit Sub

        End If

        ' An existing CDATA first child is overwritten in place. No section is created when the
        ' first child is something else or missing, so the call then changes nothing and gives no
        ' sign of it.
        MyOdd = MyRootElement.ChildNodes(0).GetType Is GetType(XmlCDataSection)

        If MyOdd Then

            CType(MyRootElement.ChildNodes(0), XmlCDataSection).Value = MyValue

        End If

    End Sub

    ''' <summary>
    ''' Set CData Section Value
    ''' </summary>
    Public Shared Sub SetCDataSectionValue(ByVal MyRootElement As XmlNode, ByVal MyElementName As String, ByVal MyValue As String)

        Dim MyNode As XmlNode
        Dim MyOdd As Boolean

        If MyRootElement Is Nothing Then

            Exit Sub

        End If

        If MyRootElement.ChildNodes Is Nothing Then

            Exit Sub

        End If

        If MyRootElement.ChildNodes.Count <= 0 Then

            Exit Sub

        End If

        ' Unlike the matching ParseCDataSection overload, this loop does not stop at the first
        ' match: every direct child with the name whose first child is CDATA gets the new value.
        For Each MyNode In MyRootElement.ChildNodes

            If MyNode.Name.Equals(MyElementName) Then

                If MyNode.ChildNodes.Count > 0 Then

                    MyOdd = MyNode.ChildNodes(0).GetType Is GetType(XmlCDataSection)

                    If MyOdd Then

                        CType(MyNode.ChildNodes(0), XmlCDataSection).Value = MyValue

                    End If

                End If

            End If

        Next

    End Sub

    ''' <summary>
    ''' Get String Value
    ''' </summary>
    Public Shared Function GetStringValue(ByRef MyAttribute As XmlAttribute) As String

        Dim MyString As String
        Dim MyOdd As Boolean

        ' A value that is empty or only whitespace comes back as String.Empty; anything else is
        ' returned untrimmed, so " a " stays " a ".
        MyOdd = String.IsNullOrEmpty(MyAttribute.Value)

        If MyOdd Then

            MyString = String.Empty

        Else

            MyOdd = MyAttribute.Value.Trim().Equals(String.Empty)

            If MyOdd Then

                MyString = String.Empty

            Else

                MyString = MyAttribute.Value

            End If

        End If

        Return MyString

    End Function

    ''' <summary>
    ''' Prepare Document Element
    ''' </summary>
    Public Shared Sub PrepareDocElement(ByVal Document As XmlDocument, _
                                        ByVal MyRootElement As XmlElement, _
                                        ByVal MyElementName As String)

        Dim MyElement As XmlElement

        ' The new element is empty and is appended as the last child of MyRootElement. Document
        ' must own MyRootElement, since AppendChild rejects a node created by another document.
        MyElement = Document.CreateElement(MyElementName)

        MyRootElement.AppendChild(MyElement)

    End Sub

    ''' <summary>
    ''' Prepare Document Element
    ''' </summary>
    Public Shared Sub PrepareDocElement(ByVal Document As XmlDocument, _
                                        ByVal MyRootElement As XmlElement, _
                                        ByVal MyElementName1 As String, _
                                        ByVal MyElementName2 As String)

        Dim MyElement1 As XmlElement
        Dim MyElement2 As XmlElement

        ' Builds a two-level chain, so names "a" and "b" append <a><b /></a> under MyRootElement.
        MyElement1 = Document.CreateElement(MyElementName1)

        MyElement2 = Document.CreateElement(MyElementName2)

        MyElement1.AppendChild(MyElement2)

        MyRootElement.AppendChild(MyElement1)

    End Sub

    ''' <summary>
    ''' Prepare Document Element
    ''' </summary>
    Public Shared Sub PrepareDocElement(ByVal Document As XmlDocument, _
                                        ByVal MyRootElement As XmlElement, _
                                        ByVal MyMemberElement As XmlElement, _
                                        ByVal MyElementName As String, _
                                        ByVal MyElementValue As String, _
                                        Optional ByVal MyAttributeName As String = Nothing, _
                                        Optional ByVal MyCData As String = Nothing)

        Dim MyElement As XmlElement
        Dim MyCDataSection As XmlCDataSection
        Dim MyOdd As Boolean

        MyElement = Document.CreateElement(MyElementName)

        MyCDataSection = Nothing

        ' Content is chosen by precedence: non-empty inner XML of MyMemberElement is copied first,
        ' then a CDATA section from MyCData, then an attribute holding MyElementValue. When none
        ' applies, the element is appended empty.
        If MyMemberElement Is Nothing Then

            MyOdd = False

        Else

            MyOdd = Not String.IsNullOrEmpty(MyMemberElement.InnerXml)

        End If

        If MyOdd Then

            ' The inner XML is copied as text and parsed again in Document, so the source element
            ' is neither moved nor changed.
            MyElement.InnerXml = MyMemberElement.InnerXml

        Else

            ' Only Nothing skips the CDATA branch; an empty string still creates an empty CDATA
            ' section, and MyElementValue is then ignored.
            MyOdd = MyCData Is Nothing

            If Not MyOdd Then

                MyCDataSection = Document.CreateCDataSection(MyCData)

                MyElement.AppendChild(MyCDataSection)

            ElseIf MyElementValue IsNot Nothing Then

                ' The attribute is named "value" by default, so element name "size" with value "5"
                ' and no attribute name appends <size value="5" />.
                If MyAttributeName Is Nothing Then

                    MyElement.SetAttribute("value", MyElementValue)

                Else

                    MyElement.SetAttribute(MyAttributeName, MyElementValue)

                End If

            End If

        End If

        MyRootElement.AppendChild(MyElement)

    End Sub

    ''' <summary>
    ''' GetIntegerValue
    ''' </summary>
    Public Shared Function GetIntegerValue(ByRef MyAttribute As XmlAttribute) As Integer

        Dim MyValue As Integer
        Dim MyOdd As Boolean

        ' Empty or whitespace-only values give 0. Other text goes through CInt, which rounds
        ' fractions to the nearest even integer, so "2.5" gives 2 and "3.5" gives 4. Text that is
        ' not a number throws.
        MyOdd = String.IsNullOrEmpty(MyAttribute.Value)

        If MyOdd Then

            MyValue = 0

        Else

            MyOdd = MyAttribute.Value.Trim().Equals(String.Empty)

            If MyOdd Then

                MyValue = 0

            Else

                MyValue = CInt(MyAttribute.Value)

            End If

        End If

        Return MyValue

    End Function

    ''' <summary>
    ''' Read Node
    ''' </summary>
    Public Shared Function ReadNode(ByVal MyNode As XmlNode) As String

        Dim MyValue As String = String.Empty

        Return MyValue

    End Function

    ''' <summary>
    ''' Check Validate Node
    ''' </summary>
    Public Shared Function IsValidNode(ByVal MyNode As XmlNode) As Boolean

        Dim MyValid As Boolean
        Dim MyOdd As Boolean

        ' Returns True only when the first child is a CDATA section, the same test
        ' ParseCDataSection(node) applies before returning a value. An empty CDATA section still
        ' counts as valid.
        If MyNode.ChildNodes Is Nothing Then

            MyValid = False

        ElseIf MyNode.ChildNodes.Count <= 0 Then

            MyValid = False

        Else

            MyOdd = MyNode.ChildNodes(0).GetType() Is GetType(XmlCDataSection)

            If MyOdd Then

                MyValid = True

            Else

                MyValid = False

            End If

        End If

        Return MyValid

    End Function

End Class
