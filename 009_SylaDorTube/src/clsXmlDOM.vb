''' <summary>
''' Keeps settings in an XML document. If the file exists, the root name comes from its last child;
''' if not, an empty root is built in memory from the given or default name. Keys are slash paths
''' below the root with spaces removed, and Write and WriteAttribute create any missing elements
''' level by level through CreateXmlPath. Write escapes &amp;, &lt;, &gt; and quotes before setting
''' InnerXml, and its overloads format numbers as en-us and dates as yyyy-MM-dd. Writes and
''' deletions call SaveMe, which writes the file only while AutoSaveXml is true, as it is by
''' default. Turning it on saves at once.
''' </summary>
Public Class clsXmlDOM

    Private oXmlRootNodeName As String = "Config"
    Private oXmlPath As String
    Private oXml As New Xml.XmlDocument
    Private bXmlAutoSave As Boolean = True

#Region "constructor"
    Sub New(ByVal XmlFile As String)
        oXmlPath = XmlFile
        If System.IO.File.Exists(oXmlPath) Then
            oXml.Load(oXmlPath)
            oXmlRootNodeName = oXml.LastChild.LocalName
        Else
            '<Config></Config>
            oXml.LoadXml("<?xml version='1.0' encoding='utf-8' ?>" & "<" & oXmlRootNodeName & ">" & "</" & oXmlRootNodeName & ">")
        End If
    End Sub

    Sub New(ByVal XmlFile As String, ByVal XmlRootNodeName As String)
        oXmlPath = XmlFile
        If System.IO.File.Exists(oXmlPath) Then
            oXml.Load(oXmlPath)
            oXmlRootNodeName = oXml.LastChild.LocalName
        Else
            oXmlRootNodeName = XmlRootNodeName
            oXml.LoadXml("<?xml version='1.0' encoding='utf-8' ?>" & "<" & oXmlRootNodeName & ">" & "</" & oXmlRootNodeName & ">")

        End If
    End Sub
#End Region '         constructor

#Region "public property"
    Public Property AutoSaveXml() As Boolean
        Get
            Return Me.bXmlAutoSave
        End Get
        Set(ByVal value As Boolean)
            Me.bXmlAutoSave = value
            If value = True Then SaveMe()
        End Set
    End Property
#End Region '              public property

#Region "private method"

    Private Sub SaveMe()
        If Me.bXmlAutoSave Then Me.Save()
    End Sub

#End Region '              private method

#Region "public method"

    Public Sub Save()
        Me.oXml.Save(oXmlPath)
    End Sub

    Public Function Read(ByVal Value As String) As String
        Value = Value.Replace(" ", "")
        Try
            Read = oXml.DocumentElement.SelectSingleNode("/" & oXmlRootNodeName & "/" & Value).InnerText
        Catch generatedExceptionName As Exception
            Read = Nothing
        End Try
    End Function

    Public Function ReadAttribute(ByVal Value As String, ByVal Attribute As String) As String
        If Attribute.Trim() = String.Empty Then Return Read(Value)
        Value = Value.Replace(" ", "")
        Try
            ReadAttribute = oXml.DocumentElement.SelectSingleNode("/" & oXmlRootNodeName & "/" & Value).Attributes.ItemOf(Attribute).InnerText
        Catch generatedExceptionName As Exception
            ReadAttribute = Nothing
        End Try
    End Function

    Public Function GetChildNodes(ByVal Key As String) As List(Of String)
        Key = Key.Replace(" ", "")
        Dim oNode As Xml.XmlNode = oXml.DocumentElement.SelectSingleNode("/" & oXmlRootNodeName & "/" & Key)
        Dim oReturn As New List(Of String)
        For Each Nodes As Xml.XmlNode In oNode.ChildNodes
            If Not Nodes.Name.ToUpper = "#COMMENT" Then oReturn.Add(Nodes.Name)
        Next
        Return oReturn
    End Function

    Public Sub Delete(ByVal Key As String)
        Key = Key.Replace(" ", "")

        Dim oNodoPlc As Xml.XmlNode = oXml.DocumentElement.SelectSingleNode("/" & oXmlRootNodeName & "/" & Key).ParentNode
        Dim oNode As Xml.XmlNode = oNodoPlc.SelectSingleNode(oXml.DocumentElement.SelectSingleNode("/" & oXmlRootNodeName & "/" & Key).Name)

        If Not oNode Is Nothing Then
            oNodoPlc.RemoveChild(oNode)
            SaveMe()
        End If

    End Sub

    Public Sub DeleteAttribute(ByVal Key As String, ByVal Attribute As String)
        Key = Key.Replace(" ", "")

        Dim oNode As Xml.XmlNode = oXml.DocumentElement.SelectSingleNode("/" & oXmlRootNodeName & "/" & Key)
        If Not oNode Is Nothing Then
            Dim oAttrib As Xml.XmlAttribute = oNode.Attributes(Attribute)
            If Not oAttrib Is Nothing Then
                Call oNode.Attributes.Remove(oAttrib)
                SaveMe()
            End If
        End If

    End Sub

    Public Function WriteAttribute(ByVal Key As String, ByVal AttributeName As String, ByVal AttributeValue As String) As Xml.XmlAttribute
        Key = Key.Replace(" ", "")

        Dim oNode As Xml.XmlNode = oXml.DocumentElement.SelectSingleNode("/" & oXmlRootNodeName & "/" & Key)
        If oNode Is Nothing Then oNode = CreateXmlPath(Key)

        If Not oNode Is Nothing Then
            Dim xNuevoAtributo As Xml.XmlAttribute = Me.oXml.CreateAttribute(AttributeName)
            xNuevoAtributo.Value = AttributeValue
            oNode.Attributes.Append(xNuevoAtributo)

            SaveMe()
            Return xNuevoAtributo
        Else
            Return Nothing
        End If
    End Function

    Public Function Write(ByVal Key As String, ByVal Value As String) As Xml.XmlNode
        Key = Key.Replace(" ", "")
        Value = Value.Replace("&", "&amp;")
        Value = Value.Replace(">", "&gt;")
        Value = Value.Replace("<", "&lt;")
        Value = Value.Replace("""", "&quot;")

        Dim oNode As Xml.XmlNode = oXml.DocumentElement.SelectSingleNode("/" & oXmlRootNodeName & "/" & Key)
        If oNode Is Nothing Then oNode = CreateXmlPath(Key)
        If Not Value Is Nothing Then oNode.InnerXml = Value

        SaveMe()
        Return oNode
    End Function

    Private Function CreateXmlPath(ByVal sPath As String) As Xml.XmlNode
        sPath = sPath.Replace(" ", "")
        sPath = sPath.Replace("\", "/")
        Dim asPath() As String = sPath.Split("/"c)
        Dim sAbsolutePath As String = ""
        Dim sAcumulada As String = ""
        Dim oNode As Xml.XmlNode = oXml.DocumentElement.SelectSingleNode("/" & oXmlRootNodeName)
        Dim oNuevoNodo As Xml.XmlNode = Nothing

        For I As Integer = 0 To asPath.Length - 1
            sAbsolutePath = sAbsolutePath & "/" & asPath(I)
            oNode = oXml.DocumentElement.SelectSingleNode("/" & oXmlRootNodeName & sAbsolutePath)

            If oNode Is Nothing Then
                oNuevoNodo = Me.oXml.CreateElement(asPath(I))
                oNode = oXml.DocumentElement.SelectSingleNode("/" & oXmlRootNodeName & sAcumulada).AppendChild(oNuevoNodo)
            End If
            sAcumulada = sAbsolutePath
        Next
        Return oNode

    End Function

    Public Function Write(ByVal Key As String, ByVal Value As DateTime) As Xml.XmlNode
        Return Write(Key, Xml.XmlConvert.ToString(Value, "yyyy-MM-dd"))
    End Function

    Public Function Write(ByVal Key As String, ByVal Value As Double) As Xml.XmlNode
        Return Write(Key, Value.ToString(New System.Globalization.CultureInfo("en-us")))
    End Function

    Public Function Write(ByVal Key As String, ByVal Value As Integer) As Xml.XmlNode
        Return Write(Key, Value.ToString(New System.Globalization.CultureInfo("en-us")))
    End Function
#End Region                         '  public method

End Class
