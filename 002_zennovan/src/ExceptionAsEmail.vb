' Turns a SOAP fault from the accounting web service into a plain-text error email and sends it
' through that same service. ParseAndSendSoapException fills all four fields from the fault and
' then calls Send. Callers may instead set the fields through the write-only properties and call
' Send themselves.
Imports System.Web.Services.Protocols

Public Class ExceptionAsEmail

    Private _corporateID As Integer
    Private _webKey As Guid
    Private _subject As String
    Private _messageBody As String

    Public WriteOnly Property CorporateID As Integer
        Set(value As Integer)
            _corporateID = value
        End Set
    End Property

    Public WriteOnly Property WebKey As Guid
        Set(value As Guid)
            _webKey = value
        End Set
    End Property

    Public WriteOnly Property Subject As String
        Set(value As String)
            _subject = value
        End Set
    End Property

    Public WriteOnly Property MessageBody As String
        Set(value As String)
            _messageBody = value
        End Set
    End Property

    ''' <summary>
    ''' Precondition: ex.Detail must hold an ExceptionDetails element with ExceptionTarget and
    ''' ExceptionMessage children, or the lookups below have no node to read.
    ''' </summary>
    Public Sub ParseAndSendSoapException(ByVal ex As SoapException, ByVal corporateID As Integer, ByVal webKey As Guid)
        _corporateID = corporateID
        _webKey = webKey
        _subject = "CashierLive Web Service Error."

        Dim messageBuilder As Text.StringBuilder = New Text.StringBuilder
        Dim requestResponseType As String = ex.Detail("ExceptionDetails")("ExceptionTarget").InnerText
        Dim exceptionMessage As String = ex.Detail("ExceptionDetails")("ExceptionMessage").InnerText

        ' Example: a target of "GetStores" and a message of "Invalid key" give the text "…while
        ' executing GetStores request." and then, after a blank line, "…returned following error:
        ' Invalid key.".
        messageBuilder.Append(String.Format("CashierLive Web Service produced an error while executing {0} request.", requestResponseType))
        messageBuilder.AppendLine()
        messageBuilder.AppendLine()
        messageBuilder.Append(String.Format("CashierLive Web Service returned following error: {0}.", exceptionMessage))
        messageBuilder.AppendLine()
        messageBuilder.AppendLine()

        _messageBody = messageBuilder.ToString()

        'release the memory
        messageBuilder = Nothing
        ex = Nothing

        Send()
    End Sub

    ''' <summary>
    ''' Sends whatever the four fields hold at the time of the call. Any field never set is passed
    ''' as its default: 0, an empty Guid, or Nothing.
    ''' </summary>
    Public Sub Send()
        Dim ws As New zennovan.obvilix.Accounting
        ws.SendEmail(_corporateID, _webKey, _subject, _messageBody)
    End Sub

End Class
