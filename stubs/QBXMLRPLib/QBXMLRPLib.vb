' Stand-in for the company file's qbXML request processor (the QBXMLRPLib COM library), which
' can't be had here. It holds just the members that utility.vb calls. The company file is an XML
' file of list and transaction records (XxxRet elements under one root); queries read it and adds
' write it back. An add that refers to a record that the file lacks is refused.

Public Enum QBFileMode
    qbFileOpenSingleUser = 0
    qbFileOpenMultiUser = 1
    qbFileOpenDoNotCare = 2
End Enum

Public Class RequestProcessor

    ' ticket -> company file path
    Private ReadOnly m_Sessions As New Dictionary(Of String, String)

    Public Sub OpenConnection(ByVal appID As String, ByVal appName As String)
    End Sub

    Public Sub CloseConnection()
        m_Sessions.Clear()
    End Sub

    Public Function BeginSession(ByVal qbFileName As String, ByVal reqFileMode As QBFileMode) As String
        If Not IO.File.Exists(qbFileName) Then
            Throw New Runtime.InteropServices.COMException(String.Format("Could not find the company file {0}.", qbFileName))
        End If
        Dim ticket As String = Guid.NewGuid().ToString
        m_Sessions.Add(ticket, qbFileName)
        Return ticket
    End Function

    Public Sub EndSession(ByVal ticket As String)
        m_Sessions.Remove(ticket)
    End Sub

    Public Function ProcessRequest(ByVal ticket As String, ByVal inputRequest As String) As String
        If ticket Is Nothing OrElse Not m_Sessions.ContainsKey(ticket) Then
            Throw New Runtime.InteropServices.COMException("The ticket parameter is invalid.")
        End If
        Dim companyFile As New XmlDocument
        companyFile.Load(m_Sessions(ticket))

        ' A DOCTYPE with a public but no system literal is taken, as the package takes it.
        Dim request As New XmlDocument
        request.LoadXml(Text.RegularExpressions.Regex.Replace(inputRequest, "<!DOCTYPE[^>]*>", ""))

        Dim reply As New XmlDocument
        reply.LoadXml("<?xml version=""1.0"" ?><QBXML><QBXMLMsgsRs/></QBXML>")
        For Each rq As XmlElement In request.SelectNodes("/QBXML/QBXMLMsgsRq/*")
            Dim rs As XmlElement = reply.CreateElement(rq.Name.Substring(0, rq.Name.Length - 1) & "s")
            If rq.HasAttribute("requestID") Then rs.SetAttribute("requestID", rq.GetAttribute("requestID"))
            Dim found As Integer = 0
            If rq.Name.EndsWith("QueryRq") Then
                Dim kind As String = rq.Name.Substring(0, rq.Name.Length - "QueryRq".Length)
                If kind = "Terms" Then kind = "StandardTerms"
                For Each record As XmlElement In companyFile.DocumentElement.SelectNodes(kind & "Ret")
                    If Matches(record, rq) Then
                        rs.AppendChild(reply.ImportNode(record, True))
                        found += 1
                    End If
                Next
            ElseIf rq.Name.EndsWith("AddRq") AndAlso References(companyFile, rq) Then
                Dim kind As String = rq.Name.Substring(0, rq.Name.Length - "AddRq".Length)
                Dim record As XmlElement = companyFile.CreateElement(kind & "Ret")
                Dim add As XmlElement = rq(kind & "Add")
                ' A list record has a Name, which is also its FullName; anything else is a transaction.
                Dim isList As Boolean = add("Name") IsNot Nothing
                AddChild(record, If(isList, "ListID", "TxnID"), Guid.NewGuid().ToString("N").Substring(0, 8).ToUpper & "-" & DateTime.Now.Ticks.ToString)
                If isList Then AddChild(record, "FullName", add("Name").InnerText)
                For Each child As XmlNode In add.ChildNodes
                    record.AppendChild(companyFile.ImportNode(child, True))
                Next
                companyFile.DocumentElement.AppendChild(record)
                companyFile.Save(m_Sessions(ticket))
                rs.AppendChild(reply.ImportNode(record, True))
                found = 1
            End If
            Dim refused As Boolean = found = 0 AndAlso rq.Name.EndsWith("AddRq")
            rs.SetAttribute("statusCode", If(found > 0, "0", If(refused, "3140", "1")))
            rs.SetAttribute("statusSeverity", If(refused, "Error", "Info"))
            rs.SetAttribute("statusMessage", If(found > 0, "Status OK", If(refused, "There is an invalid reference in the add request.", "A query request did not find a matching object.")))
            reply.DocumentElement.FirstChild.AppendChild(rs)
        Next
        Return reply.OuterXml
    End Function

    ' Every filter of the query must equal the record's child of the same name.
    Private Shared Function Matches(ByVal record As XmlElement, ByVal query As XmlElement) As Boolean
        For Each filter As XmlElement In query.ChildNodes
            If record(filter.Name) Is Nothing OrElse record(filter.Name).InnerText <> filter.InnerText Then Return False
        Next
        Return True
    End Function

    ' Every ...Ref of an add must name a record of the file, by its ListID or its FullName.
    Private Shared Function References(ByVal companyFile As XmlDocument, ByVal rq As XmlElement) As Boolean
        For Each ref As XmlElement In rq.SelectNodes(".//*[substring(name(), string-length(name()) - 2) = 'Ref']")
            Dim key As XmlElement = If(ref("ListID"), ref("FullName"))
            If key Is Nothing OrElse Not companyFile.DocumentElement.ChildNodes.OfType(Of XmlElement).Any(Function(r) r(key.Name) IsNot Nothing AndAlso r(key.Name).InnerText = key.InnerText) Then Return False
        Next
        Return True
    End Function

    Private Shared Sub AddChild(ByVal record As XmlElement, ByVal name As String, ByVal value As String)
        record.AppendChild(record.OwnerDocument.CreateElement(name)).InnerText = value
    End Sub
End Class
