' Builds a request document step by step on a free-threaded MSXML DOM, keeping a cursor node where
' the next elements are attached. Init must run first. Aggregate calls nest under the cursor and
' move it down, AddElement adds leaves without moving it, and AddEndAggregate moves it back up.
' GetXML returns the prolog text followed by the serialized tree.
Imports MSXML2
Imports QBXMLRPLib
Public Class qbxml
    Dim m_XMLDoc As FreeThreadedDOMDocument
    Dim m_CurrentNode As IXMLDOMNode
    Dim m_Prolog As String
    Dim m_IsFirstTag As Boolean

    Public Function GetXML() As String
        Return m_Prolog + m_XMLDoc.xml
    End Function
    Public Sub Init()
        'initialize xml doc
        m_XMLDoc = New FreeThreadedDOMDocumentClass
        m_XMLDoc.async = False
        m_Prolog = ""
        m_IsFirstTag = True

    End Sub
    ''' <summary>
    ''' This text stays outside the DOM and is emitted verbatim before it. No closing tag is added
    ''' for it.
    ''' </summary>
    Public Sub AddTagTopLevel(ByVal topLevelStr As String)
        m_Prolog = m_Prolog + "<" + topLevelStr + ">"
    End Sub
    Public Sub AddAggregateTagOnly(ByVal inputTag As String)
        If (m_IsFirstTag) Then

            m_CurrentNode = m_XMLDoc.createElement(inputTag)
            m_XMLDoc.appendChild(m_CurrentNode)
            m_IsFirstTag = False

        Else
            Dim tempElement As IXMLDOMElement = m_XMLDoc.createElement(inputTag)
            m_CurrentNode.appendChild(tempElement)
            m_CurrentNode = tempElement
        End If

    End Sub
    Public Sub AddAggregate(ByVal inputTag As String, ByVal attNameArray() As String, ByVal attValueArray() As String, Optional ByVal attCount As Integer = 0)
        Dim tempElement As IXMLDOMElement
        'create the element
        tempElement = m_XMLDoc.createElement(inputTag)

        ' Reads only the first attCount entries of both arrays. With the default of 0, no
        ' attributes are set even if arrays are passed.
        For i As Integer = 0 To attCount - 1

            tempElement.setAttribute(attNameArray(i), attValueArray(i))

        Next
        If (m_IsFirstTag) Then

            m_CurrentNode = tempElement
            m_XMLDoc.appendChild(m_CurrentNode)
            m_IsFirstTag = False

        Else
            'append this new aggregate to it's parent and assign it to m_CurrentNode
            'since any additional elements will be added there
            m_CurrentNode.appendChild(tempElement)
            m_CurrentNode = tempElement
        End If
    End Sub
    ''' <summary>
    ''' inputTag is ignored. For example, AddAggregate("A"), then AddElement("B","1"), then
    ''' AddEndAggregate("A") yields A containing B, with the cursor back on A's parent.
    ''' </summary>
    Public Sub AddEndAggregate(ByVal inputTag As String)
        'not really used 
        'simply start looking in the parent for the next adds
        m_CurrentNode = m_CurrentNode.parentNode
    End Sub
    Public Sub AddElement(ByVal inTag As String, ByVal value As String)
        ' An empty value produces no element at all.
        If value = "" Then
            Return
        End If
        Dim tempElement
        tempElement = m_XMLDoc.createElement(inTag)
        tempElement.Text = value
        m_CurrentNode.appendChild(tempElement)
    End Sub
End Class
