' Keeps settings in an XML file and reads and writes them by slash-separated element paths beneath
' the root element. Each write or remove changes the in-memory document and then saves the whole
' file, so the disk copy follows every change. Reads never create elements: a missing path or a
' blank value returns the caller's default. Connection strings are DES-encoded before being stored
' as ordinary element text and decoded when read back.
Imports System.Xml
Imports System.IO

Namespace Lh.Config
Public Class Xml_Config
    Private XmlPath As String
    Private _Xml As XmlDocument
    ''' <summary>
    ''' A blank name falls back to Config.xml beside the executable. A new file gets an XML
    ''' declaration, and a document without a root gets a "Config" element. The file is saved
    ''' immediately, so it exists on disk once construction finishes.
    ''' </summary>
    Public Sub New(Optional ByVal xmlfilename As String = "")

        XmlPath = ""
        If String.IsNullOrWhiteSpace(xmlfilename) Then
            XmlPath = Application.StartupPath & "\Config.xml"
        Else
            XmlPath = xmlfilename
        End If
        _Xml = New XmlDocument()

        If File.Exists(XmlPath) = False Then

            Dim xmlpropfile As XmlDeclaration = _Xml.CreateXmlDeclaration("1.0", "utf-8", Nothing)
            _Xml.AppendChild(xmlpropfile)
        Else
            _Xml.Load(XmlPath)
        End If
        If IsNothing(_Xml.DocumentElement) Then
            Dim rootelement As XmlElement = _Xml.CreateElement("Config")
            _Xml.AppendChild(rootelement)
        End If
        _Xml.Save(XmlPath)
    End Sub
#Region ""

    Public Sub Write(ByVal groupby As String, ByVal content As String)
        ' For example, Write("a/b", "x") on an empty root yields <Config><a><b>x</b></a></Config>.
        ' When several children share a name, the indexer picks the first one.
        Dim groupz As String() = groupby.Split("/"c)
        Dim rootelement As XmlElement = _Xml.DocumentElement
        Dim groupstring As String
        For Each groupstring In groupz
            ' Each segment binds to a direct child of that name; a missing one is created as a
            ' child.
            Dim subgroup As XmlElement = rootelement(groupstring)
            If IsNothing(subgroup) Then
                Dim et As XmlElement = _Xml.CreateElement(groupstring)
                rootelement.AppendChild(et)
                rootelement = et
            Else
                rootelement = subgroup
            End If
        Next
        ' Setting InnerText replaces everything inside the target, including any child elements
        ' created by earlier writes.
        rootelement.InnerText = content
        _Xml.Save(XmlPath)
    End Sub
    Public Sub Write_Attribute(ByVal groupby As String, ByVal AttributeName As String, ByVal content As String)
        Dim groupz As String() = groupby.Split("/"c)
        Dim rootelement As XmlElement = _Xml.DocumentElement
        Dim groupstring As String
        For Each groupstring In groupz
            Dim subgroup As XmlElement = rootelement(groupstring)
            If IsNothing(subgroup) Then
                Dim et As XmlElement = _Xml.CreateElement(groupstring)
                rootelement.AppendChild(et)
                rootelement = et
            Else
                rootelement = subgroup
            End If
        Next
        ' An existing attribute is overwritten in place and a missing one is added, so repeated
        ' calls keep a single attribute.
        If Not IsNothing(rootelement.Attributes(AttributeName)) Then

            rootelement.Attributes(AttributeName).Value = content

        Else
            rootelement.SetAttribute(AttributeName, content)
        End If
        _Xml.Save(XmlPath)
    End Sub
#End Region
#Region ""
    Public Function Read(ByVal groupby As String, Optional ByVal defaultvales As String = "") As String
        Dim groupz As String() = groupby.Split("/"c)
        Dim rootelement As XmlElement = _Xml.DocumentElement
        Dim groupstring As String
        For Each groupstring In groupz
            Dim subgroup As XmlElement = rootelement(groupstring)
            ' A segment that is not found returns the default immediately, without changing the
            ' document.
            If Not IsNothing(subgroup) Then
                rootelement = subgroup
            Else
                Return defaultvales
            End If
        Next
        ' InnerText joins the text of all descendants. Whitespace-only text counts as unset, so "
        ' " yields the default.
        Dim retstr As String = rootelement.InnerText
        If String.IsNullOrWhiteSpace(retstr) Then
            retstr = defaultvales
        End If
        Return retstr

    End Function

    Public Function Read_Attribute(ByVal groupby As String, ByVal AttributesName As String, Optional ByVal defaultvales As String = "") As String
        Dim groupz As String() = groupby.Split("/"c)
        Dim rootelement As XmlElement = _Xml.DocumentElement
        Dim groupstring As String
        For Each groupstring In groupz
            Dim subgroup As XmlElement = rootelement(groupstring)
            If Not IsNothing(subgroup) Then
                rootelement = subgroup
            Else
                Return defaultvales
            End If
        Next
        ' This check returns the default for a missing attribute instead of reading .Value from
        ' Nothing.
        If IsNothing(rootelement.Attributes(AttributesName)) Then
            Return defaultvales
        End If
        Dim retstr As String = rootelement.Attributes(AttributesName).Value
        If String.IsNullOrWhiteSpace(retstr) Then
            retstr = defaultvales
        End If
        Return retstr

    End Function
#End Region

#Region "属性"

    ''' <summary>
    ''' Assigning a new document does not save it. The next write or remove saves it to the same
    ''' XmlPath.
    ''' </summary>
    Public Property XmlDocument() As XmlDocument
        Get
            Return _Xml
        End Get
        Set(ByVal value As XmlDocument)
            _Xml = value
        End Set
    End Property
    ''' <summary>
    ''' The name itself is the path, so "default" reads the element named default directly under the
    ''' root.
    ''' </summary>
    Public Property ConnectionString(Optional ByVal connanme As String = "default") As String
        Get
            Try
                Dim encodestring As String = Read("" & connanme, "")
                encodestring = UpdateFile.Lh.Security.DES.Decode(encodestring, "")
                Return encodestring
            Catch ex As Exception
                Return ""
            End Try
        End Get
        Set(ByVal Value As String)
            Dim encodestring As String = UpdateFile.Lh.Security.DES.Encode(Value, "")
            Write("" & connanme, encodestring)
            _Xml.Save(XmlPath)
        End Set
    End Property

#End Region

#Region ""
    Public Sub Remove(ByVal VParaName As String)
        Dim groupz As String() = VParaName.Split("/"c)
        Dim rootelement As XmlElement = _Xml.DocumentElement
        Dim groupstring As String
        ' The path is followed through direct children as in Read, so "a/b" removes only the "b"
        ' under "a"; a missing segment removes nothing. The change is saved like a write.
        For Each groupstring In groupz
            Dim group As XmlElement = rootelement(groupstring)
            If IsNothing(group) Then Return
            rootelement = group
        Next
        ' The loop has descended at least one level, so the target is never the root and its
        ' ParentNode always exists.
        rootelement.ParentNode.RemoveChild(rootelement)
        _Xml.Save(XmlPath)
    End Sub
#End Region
End Class
End Namespace
