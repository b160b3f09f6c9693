Imports System.Xml
Imports System.IO

Namespace Lh.Config
Public Class Xml_Config
    Private XmlPath As String
    Private _Xml As XmlDocument
    Public Sub New(Optional ByVal xmlfilename As String = "")

        XmlPath = ""
        Dim IFxmlexists As Boolean = String.IsNullOrWhiteSpace(xmlfilename)
        If IFxmlexists Then
            XmlPath = Application.StartupPath & "\Config.xml"
        Else
            XmlPath = xmlfilename
        End If
        _Xml = New XmlDocument()

        ' A missing file starts as a document holding only the XML declaration; an existing file
        ' is loaded as is.
        Dim IClore As Boolean = File.Exists(XmlPath)
        If IClore = False Then

            Dim xmlpropfile As XmlDeclaration = _Xml.CreateXmlDeclaration("1.0", "utf-8", Nothing)
            _Xml.AppendChild(xmlpropfile)
        Else
            _Xml.Load(XmlPath)
        End If
        ' A document without a root element gets one here, so the path methods below always have a
        ' DocumentElement to start from.
        If IsNothing(_Xml.DocumentElement) Then
            Dim rootelement As XmlElement = _Xml.CreateElement("Config")
            _Xml.AppendChild(rootelement)
        End If
        ' Saving on every construction means the file exists on disk afterwards, even if nothing
        ' is ever written.
        _Xml.Save(XmlPath)
    End Sub
#Region ""

    Public Sub Write(ByVal groupby As String, ByVal content As String)
        Dim groupz As String() = groupby.Split("/"c)
        Dim rootelement As XmlElement = _Xml.DocumentElement
        Dim groupstring As String
        For Each groupstring In groupz
            ' GetElementsByTagName searches all descendants, not just direct children, so a
            ' segment binds to the first element of that name at any depth below the current one.
            Dim subgroups As XmlNodeList = rootelement.GetElementsByTagName(groupstring)
            ' The indexer yields Nothing past the end, so this branch runs exactly when no such
            ' element exists, and the segment is created as a child.
            If subgroups.Count = 0 AndAlso IsNothing(subgroups(0)) Then
                Dim et As XmlElement = _Xml.CreateElement(groupstring)
                rootelement.AppendChild(et)
                rootelement = et
            Else
                Dim element0 As XmlElement = CType(subgroups(0), XmlElement)
                rootelement = element0
            End If
        Next
        ' Setting InnerText replaces any child elements of the target with a single text node.
        rootelement.InnerText = content
        ' Every write saves the whole document to disk at once.
        _Xml.Save(XmlPath)
    End Sub
    Public Sub Write_Attribute(ByVal groupby As String, ByVal AttributeName As String, ByVal content As String)
        Dim groupz As String() = groupby.Split("/"c)
        Dim rootelement As XmlElement = _Xml.DocumentElement
        Dim groupstring As String
        For Each groupstring In groupz
            Dim subgroups As XmlNodeList = rootelement.GetElementsByTagName(groupstring)
            If subgroups.Count = 0 AndAlso IsNothing(subgroups(0)) Then
                Dim et As XmlElement = _Xml.CreateElement(groupstring)
                rootelement.AppendChild(et)
                rootelement = et
            Else
                Dim element0 As XmlElement = CType(subgroups(0), XmlElement)
                rootelement = element0
            End If
        Next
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
            Dim subgroups As XmlNodeList = rootelement.GetElementsByTagName(groupstring)
            ' The first missing segment ends the lookup with the default; reading never creates
            ' elements.
            If subgroups.Count > 0 AndAlso Not IsNothing(subgroups(0)) Then
                rootelement = CType(subgroups(0), XmlElement)
            Else
                Return defaultvales
            End If
        Next
        Dim retstr As String = rootelement.InnerText
        ' Empty or whitespace-only text counts as unset, so such a stored value reads back as the
        ' default.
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
            Dim subgroups As XmlNodeList = rootelement.GetElementsByTagName(groupstring)
            If subgroups.Count > 0 AndAlso Not IsNothing(subgroups(0)) Then
                rootelement = CType(subgroups(0), XmlElement)
            Else
                Return defaultvales
            End If
        Next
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

    Public Property XmlDocument() As XmlDocument
        Get
            Return _Xml
        End Get
        Set(ByVal value As XmlDocument)
            _Xml = value
        End Set
    End Property
    Public Property ConnectionString(Optional ByVal connanme As String = "default") As String
        Get
            ' Any failure while reading or decoding gives an empty string rather than an
            ' exception.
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
        ' Every segment is searched from the root element, and the first match at any depth is
        ' removed, so "a/b" removes the first "a" and the first "b" separately. Nothing is saved
        ' to disk here.
        For Each groupstring In groupz
            Dim groups As XmlNodeList = rootelement.GetElementsByTagName(groupstring)
            If groups.Count > 0 AndAlso Not IsNothing(groups(0)) Then
                groups(0).ParentNode.RemoveChild(groups(0))
            End If
        Next
    End Sub
#End Region
End Class
End Namespace
