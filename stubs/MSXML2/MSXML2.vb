' Stand-in for the MSXML2 COM library (Microsoft XML DOM), which can't be had here. It holds just
' the members that qbxml.vb calls and hands the work on to System.Xml.

Public Interface IXMLDOMNode
    ReadOnly Property parentNode() As IXMLDOMNode
    Function appendChild(ByVal newChild As IXMLDOMNode) As IXMLDOMNode
End Interface

Public Interface IXMLDOMElement
    Inherits IXMLDOMNode
    Sub setAttribute(ByVal name As String, ByVal value As Object)
End Interface

Public Interface FreeThreadedDOMDocument
    Inherits IXMLDOMNode
    Property async() As Boolean
    ReadOnly Property xml() As String
    Function createElement(ByVal tagName As String) As IXMLDOMElement
End Interface

''' <summary>
''' One node of the tree, wrapping its System.Xml node. It is public, so that a late-bound
''' Text reaches it.
''' </summary>
Public Class IXMLDOMElementClass
    Implements IXMLDOMElement

    Protected ReadOnly m_Node As Xml.XmlNode

    Public Sub New(ByVal node As Xml.XmlNode)
        m_Node = node
    End Sub

    Public ReadOnly Property parentNode() As IXMLDOMNode Implements IXMLDOMNode.parentNode
        Get
            Return New IXMLDOMElementClass(m_Node.ParentNode)
        End Get
    End Property

    Public Function appendChild(ByVal newChild As IXMLDOMNode) As IXMLDOMNode Implements IXMLDOMNode.appendChild
        m_Node.AppendChild(DirectCast(newChild, IXMLDOMElementClass).m_Node)
        Return newChild
    End Function

    Public Sub setAttribute(ByVal name As String, ByVal value As Object) Implements IXMLDOMElement.setAttribute
        DirectCast(m_Node, Xml.XmlElement).SetAttribute(name, Convert.ToString(value))
    End Sub

    Public Property text() As String
        Get
            Return m_Node.InnerText
        End Get
        Set(ByVal value As String)
            m_Node.InnerText = value
        End Set
    End Property
End Class

Public Class FreeThreadedDOMDocumentClass
    Inherits IXMLDOMElementClass
    Implements FreeThreadedDOMDocument

    Public Sub New()
        MyBase.New(New Xml.XmlDocument)
    End Sub

    Public Property async() As Boolean Implements FreeThreadedDOMDocument.async

    Public ReadOnly Property xml() As String Implements FreeThreadedDOMDocument.xml
        Get
            Return m_Node.OuterXml
        End Get
    End Property

    Public Function createElement(ByVal tagName As String) As IXMLDOMElement Implements FreeThreadedDOMDocument.createElement
        Return New IXMLDOMElementClass(DirectCast(m_Node, Xml.XmlDocument).CreateElement(tagName))
    End Function
End Class
