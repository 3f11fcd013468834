' Pushes customers, invoices, credit memos, payments and journal entries into QuickBooks. Each
' request is built as a qbXML string with the qbxml builder, sent through DoRequest, and its reply
' is read with XPath. Most Add methods first query by a reference number or name and build an add
' request only when the reply has no matching Ret node, so a record that is found is not added
' again on a rerun. ImportCustomerTransactions drives the customer path: AddCustomer finds or
' creates the customer, then each transaction goes to AddInvoice, AddCreditMemo or AddPayment, and
' the invoice and credit memo paths call AddItemReferences for their line item.
' ImportQBDebitsCredits gathers accounting totals into one list for AddJournalEntries, and every
' request shares the instance's request counter and its first attribute slot, which each builder
' rewrites in a fixed order.
Imports System.Xml
Imports System.Text
''' <summary>
''' One instance is meant to serve a whole import, since cRequestID keeps counting across every
''' method until GetAccounts resets it to 1.
''' </summary>
Public Class qb

    ''' <summary>
    ''' Incremented before each request and written as the requestID attribute of the inner request
    ''' aggregate, so FindTerms or AddItemReferences, when called while an outer request is being
    ''' built, take the next numbers.
    ''' </summary>
    Private cRequestID As Long
    Private attrIndex As Integer
    Private attrCount As Integer
    Private m_ErrNumber As Long
    Private m_ErrMsg As String
    ''' <summary>
    ''' Only slot 0 of these 17-element buffers is written: it holds onError/stopOnError while
    ''' QBXMLMsgsRq is opened, then requestID and the counter for the inner aggregate, and attrCount
    ''' is passed as 1 with them.
    ''' </summary>
    Private attrsName(16) As String
    Private attrsValue(16) As String
    ''' <summary>
    ''' Set by the constructor; the import routines below read their settings from g_application
    ''' instead.
    ''' </summary>
    Private _application As application

    Public Sub New(ByRef v_application As application)
        _application = v_application
    End Sub

    ''' <summary>
    ''' Returns the ListID of a non-inventory item named after the last segment of the GL account
    ''' path, creating the item when a query by that name finds none; an empty string means the item
    ''' was neither found nor added.
    ''' </summary>
    Public Function AddItemReferences(ByVal glListID As String, ByVal glAccount As String, ByVal corporateID As Integer, ByVal webKey As Guid) As String
        Dim req As qbxml = New qbxml
        Dim response As String = String.Empty
        Dim xmlResultDoc As XmlDocument
        Dim nodeResults As XmlNode
        Dim xmlResults As String = String.Empty
        Dim itemListID As String = String.Empty

        ' Takes the text after the last colon, e.g. "Income:Sales:Gifts" gives "Gifts"; a name
        ' with no colon is used whole, and a Nothing glAccount throws a NullReferenceException
        ' here.
        Dim itemName As String = glAccount.Split(":"c)(glAccount.Split(":"c).Length - 1)

        xmlResultDoc = New XmlDocument

        ' The counter is bumped before the slot is filled, so the requestID written further down
        ' carries this request's number.
        Me.cRequestID += 1
        Me.attrIndex = 0
        Me.attrsName(Me.attrIndex) = "onError"
        Me.attrsValue(Me.attrIndex) = "stopOnError"
        Me.attrCount = Me.attrIndex + 1

        req.Init()
        req.AddTagTopLevel("?xml version=""1.0"" ?")
        req.AddTagTopLevel("?qbxml version=""2.0"" ?")
        req.AddAggregateTagOnly("QBXML")
        req.AddAggregate("QBXMLMsgsRq", Me.attrsName, Me.attrsValue, Me.attrCount)


        ' Slot 0 is rewritten only after QBXMLMsgsRq has been opened with onError; doing it
        ' earlier would put requestID on the outer aggregate instead.
        Me.attrsName(Me.attrIndex) = "requestID"
        Me.attrsValue(Me.attrIndex) = Me.cRequestID
        req.AddAggregate("ItemNonInventoryQueryRq", Me.attrsName, Me.attrsValue, Me.attrCount)
        ' Query and add both use "<segment> - Item", e.g. "Gifts - Item", so an item added on one
        ' run is the one found on the next.
        req.AddElement("FullName", String.Format("{0} - Item", itemName))
        req.AddEndAggregate("ItemNonInventoryQueryRq")

        req.AddEndAggregate("QBXMLMsgsRq")
        req.AddEndAggregate("QBXML")
        response = req.GetXML

        ' DoRequest is expected to leave the reply text in xmlResults; an empty or malformed reply
        ' makes LoadXml throw an XmlException.
        DoRequest(response, xmlResults)
        xmlResultDoc.LoadXml(xmlResults)
        ' Any reply without an ItemNonInventoryRet, whether the item is missing or the query
        ' itself failed, sends control to the add branch.
        nodeResults = xmlResultDoc.SelectSingleNode("/QBXML/QBXMLMsgsRs/ItemNonInventoryQueryRs/ItemNonInventoryRet")
        If Not nodeResults Is Nothing Then
            ' A returned item without a ListID child would make InnerText throw a
            ' NullReferenceException.
            itemListID = nodeResults.SelectSingleNode("ListID").InnerText
        Else
            'Add Item Non Inventory
            Me.cRequestID += 1
            Me.attrIndex = 0
            Me.attrsName(Me.attrIndex) = "onError"
            Me.attrsValue(Me.attrIndex) = "stopOnError"
            Me.attrCount = Me.attrIndex + 1

            req.Init()
            req.AddTagTopLevel("?xml version=""1.0"" ?")
            req.AddTagTopLevel("?qbxml version=""2.0"" ?")
            req.AddAggregateTagOnly("QBXML")
            req.AddAggregate("QBXMLMsgsRq", Me.attrsName, Me.attrsValue, Me.attrCount)


            Me.attrsName(Me.attrIndex) = "requestID"
            Me.attrsValue(Me.attrIndex) = Me.cRequestID
            req.AddAggregate("ItemNonInventoryAddRq", Me.attrsName, Me.attrsValue, Me.attrCount)
            req.AddAggregateTagOnly("ItemNonInventoryAdd")
            req.AddElement("Name", String.Format("{0} - Item", itemName))
            req.AddElement("IsActive", "1")
            ' The item gets the sales tax code "Non", and its account is referenced by the full
            ' glAccount path rather than by the shortened item name.
            req.AddAggregateTagOnly("SalesTaxCodeRef")
            req.AddElement("FullName", "Non")
            req.AddEndAggregate("SalesTaxCodeRef")
            req.AddAggregateTagOnly("SalesOrPurchase")
            req.AddAggregateTagOnly("AccountRef")
            req.AddElement("FullName", glAccount)
            req.AddEndAggregate("AccountRef")
            req.AddEndAggregate("SalesOrPurchase")
            req.AddEndAggregate("ItemNonInventoryAdd")

            req.AddEndAggregate("ItemNonInventoryAddRq")
            req.AddEndAggregate("QBXMLMsgsRq")
            req.AddEndAggregate("QBXML")
            response = req.GetXML

            DoRequest(response, xmlResults)
            xmlResultDoc.LoadXml(xmlResults)

            nodeResults = xmlResultDoc.SelectSingleNode("/QBXML/QBXMLMsgsRs/ItemNonInventoryAddRs/ItemNonInventoryRet")
            ' A refused add returns no item, and the ListID stays empty.
            If Not nodeResults Is Nothing Then itemListID = nodeResults.SelectSingleNode("ListID").InnerText
        End If
        Return itemListID
    End Function

    ''' <summary>
    ''' Looks up an invoice whose RefNumber equals the transaction number and returns True when one
    ''' is found; otherwise it builds a one-line InvoiceAdd with the customer ListID, billing
    ''' address and amount. It returns False without sending the add when no item ListID can be
    ''' obtained for the line.
    ''' </summary>
    Public Function AddInvoice(ByVal customerListID As String, ByVal customer As zennovan.obvilix.Customer, ByVal tran As zennovan.obvilix.TranToQB, ByVal corporateID As Integer, ByVal webKey As Guid) As Boolean
        Dim req As qbxml = New qbxml
        Dim xmlResultDoc As XmlDocument
        Dim nodeResults As XmlNode
        Dim xmlResults As String
        Dim itemListID As String

        xmlResultDoc = New XmlDocument

        'First check if the Invoice exists
        Me.attrIndex = 0
        Me.attrsName(Me.attrIndex) = "onError"
        Me.attrsValue(Me.attrIndex) = "stopOnError"
        Me.attrCount = Me.attrIndex + 1


        Me.cRequestID += 1
        req.Init()
        req.AddTagTopLevel("?xml version=""1.0"" ?")
        req.AddTagTopLevel("?qbxml version=""2.0"" ?")
        req.AddAggregateTagOnly("QBXML")
        req.AddAggregate("QBXMLMsgsRq", Me.attrsName, Me.attrsValue, Me.attrCount)
        Me.attrsName(Me.attrIndex) = "requestID"
        Me.attrsValue(Me.attrIndex) = Me.cRequestID
        req.AddAggregate("InvoiceQueryRq", Me.attrsName, Me.attrsValue, Me.attrCount)
        req.AddElement("RefNumber", tran.TransactionNumber)
        req.AddEndAggregate("InvoiceQueryRq")
        req.AddEndAggregate("QBXMLMsgsRq")
        req.AddEndAggregate("QBXML")
        Dim nodeRefNumber As XmlNode
        xmlResults = req.GetXML
        Dim response As String
        DoRequest(xmlResults, response)
        xmlResultDoc.LoadXml(response)

        nodeResults = xmlResultDoc.SelectSingleNode("/QBXML/QBXMLMsgsRs/InvoiceQueryRs/InvoiceRet")
        If Not nodeResults Is Nothing Then
            nodeRefNumber = nodeResults.SelectSingleNode("RefNumber")
        End If
        ' nodeRefNumber stays Nothing unless the query returned an invoice with a RefNumber, so
        ' that is the only case treated as already posted; an error reply leads to an add.
        If Not nodeRefNumber Is Nothing Then
            Return True
        Else
            Me.attrIndex = 0
            Me.attrsName(Me.attrIndex) = "onError"
            Me.attrsValue(Me.attrIndex) = "stopOnError"
            Me.attrCount = Me.attrIndex + 1


            Me.cRequestID += 1
            req.Init()
            req.AddTagTopLevel("?xml version=""1.0"" ?")
            req.AddTagTopLevel("?qbxml version=""2.0"" ?")
            req.AddAggregateTagOnly("QBXML")
            req.AddAggregate("QBXMLMsgsRq", Me.attrsName, Me.attrsValue, Me.attrCount)
            Me.attrsName(Me.attrIndex) = "requestID"
            Me.attrsValue(Me.attrIndex) = Me.cRequestID
            req.AddAggregate("InvoiceAddRq", Me.attrsName, Me.attrsValue, Me.attrCount)
            req.AddAggregateTagOnly("InvoiceAdd")
            req.AddAggregateTagOnly("CustomerRef")
            req.AddElement("ListID", customerListID)
            req.AddEndAggregate("CustomerRef")
            ' TxnDate uses the yyyy-MM-dd form, whose hyphens are literal, so the text does not
            ' change with the machine's culture.
            req.AddElement("TxnDate", String.Format("{0:yyyy-MM-dd}", tran.TransactionDate))
            req.AddElement("RefNumber", tran.TransactionNumber)
            req.AddAggregateTagOnly("BillAddress")
            req.AddElement("Addr1", customer.Address1)
            req.AddElement("Addr2", customer.Address2)
            req.AddElement("City", customer.City)
            req.AddElement("State", customer.State)
            req.AddElement("PostalCode", customer.Zip)
            req.AddElement("Country", customer.Country)
            req.AddEndAggregate("BillAddress")
            ' AddItemReferences runs while this invoice is half-built; it uses its own qbxml
            ' objects, so req keeps its content, but cRequestID and slot 0 change, and req does
            ' not read them again after InvoiceAddRq.
            req.AddAggregateTagOnly("InvoiceLineAdd")

            itemListID = Me.AddItemReferences(tran.GLAccountListID, tran.GLAccountDescription, corporateID, webKey)
            If itemListID = String.Empty Or itemListID Is Nothing Then
                ' On this early return the half-built invoice request is dropped and nothing is
                ' sent.
                Return False
            End If

            req.AddAggregateTagOnly("ItemRef")
            req.AddElement("ListID", itemListID)
            req.AddEndAggregate("ItemRef")
            ' The "/" in MM/dd/yyyy is replaced by the current culture's date separator, so this
            ' description can differ between machines, unlike TxnDate.
            req.AddElement("Desc", String.Format("Customer Account Purchase. Transaction Number {0} on {1:MM/dd/yyyy}", tran.TransactionNumber, tran.TransactionDate))
            req.AddElement("Quantity", 1)
            ' No group separators, e.g. 1234.5 becomes "1234.50".
            req.AddElement("Amount", String.Format("{0:#.00}", tran.Amount))
            req.AddEndAggregate("InvoiceLineAdd")
            req.AddEndAggregate("InvoiceAdd")
            req.AddEndAggregate("InvoiceAddRq")
            req.AddEndAggregate("QBXMLMsgsRq")
            req.AddEndAggregate("QBXML")
            xmlResults = req.GetXML
            DoRequest(xmlResults, response)
            xmlResultDoc.LoadXml(response)
            nodeResults = xmlResultDoc.SelectSingleNode("/QBXML/QBXMLMsgsRs/InvoiceAddRs/InvoiceRet")
            If Not nodeResults Is Nothing Then nodeRefNumber = nodeResults.SelectSingleNode("RefNumber")
        End If
    End Function

    ''' <summary>
    ''' Follows the same pattern as AddInvoice for returns: a CreditMemoQuery by RefNumber returns
    ''' True on a match; otherwise it builds a one-line CreditMemoAdd with the negated amount and no
    ''' billing address.
    ''' </summary>
    Public Function AddCreditMemo(ByVal customerListID As String, ByVal tran As zennovan.obvilix.TranToQB, ByVal corporateID As Integer, ByVal webKey As Guid) As Boolean
        Dim req As qbxml = New qbxml
        Dim xmlResultDoc As XmlDocument
        Dim nodeResults As XmlNode
        Dim xmlResults As String
        Dim itemListID As String

        xmlResultDoc = New XmlDocument

        'First check if the CreditMemo exists
        Me.attrIndex = 0
        Me.attrsName(Me.attrIndex) = "onError"
        Me.attrsValue(Me.attrIndex) = "stopOnError"
        Me.attrCount = Me.attrIndex + 1


        Me.cRequestID += 1
        req.Init()
        req.AddTagTopLevel("?xml version=""1.0"" ?")
        req.AddTagTopLevel("?qbxml version=""2.0"" ?")
        req.AddAggregateTagOnly("QBXML")
        req.AddAggregate("QBXMLMsgsRq", Me.attrsName, Me.attrsValue, Me.attrCount)
        Me.attrsName(Me.attrIndex) = "requestID"
        Me.attrsValue(Me.attrIndex) = Me.cRequestID
        req.AddAggregate("CreditMemoQueryRq", Me.attrsName, Me.attrsValue, Me.attrCount)
        req.AddElement("RefNumber", tran.TransactionNumber)
        req.AddEndAggregate("CreditMemoQueryRq")
        req.AddEndAggregate("QBXMLMsgsRq")
        req.AddEndAggregate("QBXML")
        Dim nodeRefNumber As XmlNode
        xmlResults = req.GetXML
        Dim response As String
        DoRequest(xmlResults, response)
        xmlResultDoc.LoadXml(response)

        nodeResults = xmlResultDoc.SelectSingleNode("/QBXML/QBXMLMsgsRs/CreditMemoQueryRs/CreditMemoRet")
        If Not nodeResults Is Nothing Then
            nodeRefNumber = nodeResults.SelectSingleNode("RefNumber")
        End If
        If Not nodeRefNumber Is Nothing Then
            Return True
        Else
            Me.attrIndex = 0
            Me.attrsName(Me.attrIndex) = "onError"
            Me.attrsValue(Me.attrIndex) = "stopOnError"
            Me.attrCount = Me.attrIndex + 1


            Me.cRequestID += 1
            req.Init()
            req.AddTagTopLevel("?xml version=""1.0"" ?")
            req.AddTagTopLevel("?qbxml version=""2.0"" ?")
            req.AddAggregateTagOnly("QBXML")
            req.AddAggregate("QBXMLMsgsRq", Me.attrsName, Me.attrsValue, Me.attrCount)
            Me.attrsName(Me.attrIndex) = "requestID"
            Me.attrsValue(Me.attrIndex) = Me.cRequestID
            req.AddAggregateTagOnly("CreditMemoAddRq")
            req.AddAggregateTagOnly("CreditMemoAdd")
            req.AddAggregateTagOnly("CustomerRef")
            req.AddElement("ListID", customerListID)
            req.AddEndAggregate("CustomerRef")
            req.AddElement("TxnDate", String.Format("{0:yyyy-MM-dd}", tran.TransactionDate))
            req.AddElement("RefNumber", tran.TransactionNumber)
            ' The memo formats TransactionDate with its default ToString, so its text follows the
            ' current culture, unlike the fixed TxnDate above.
            req.AddElement("Memo", String.Format("Refund on transaction #{0} on {1}", tran.TransactionNumber, tran.TransactionDate))
            req.AddAggregateTagOnly("CreditMemoLineAdd")

            ' As in AddInvoice, the item lookup runs in the middle of the build with its own
            ' builder, and a missing item drops this request and returns False.
            itemListID = Me.AddItemReferences(tran.GLAccountListID, tran.GLAccountDescription, corporateID, webKey)
            If itemListID = String.Empty Or itemListID Is Nothing Then
                Return False
            End If

            req.AddAggregateTagOnly("ItemRef")
            req.AddElement("ListID", itemListID)
            req.AddEndAggregate("ItemRef")
            ' Negating turns a negative return amount positive: -40 is written "40.00" and -0.5 is
            ' written ".50", because #.00 prints no leading zero; a positive amount would be
            ' written with a minus sign.
            req.AddElement("Amount", String.Format("{0:#.00}", tran.Amount * -1))
            req.AddEndAggregate("CreditMemoLineAdd")
            req.AddEndAggregate("CreditMemoAdd")
            req.AddEndAggregate("CreditMemoAddRq")
            req.AddEndAggregate("QBXMLMsgsRq")
            req.AddEndAggregate("QBXML")
            xmlResults = req.GetXML
            DoRequest(xmlResults, response)
            xmlResultDoc.LoadXml(response)
            nodeResults = xmlResultDoc.SelectSingleNode("/QBXML/QBXMLMsgsRs/CreditMemoAddRs/CreditMemoRet")
            If Not nodeResults Is Nothing Then nodeRefNumber = nodeResults.SelectSingleNode("RefNumber")
        End If

    End Function
    ''' <summary>
    ''' Checks for an existing received payment and otherwise adds one for the customer with the
    ''' negated amount, leaving QuickBooks to apply it.
    ''' </summary>
    Public Function AddPayment(ByVal custListID As String, ByVal tran As zennovan.obvilix.TranToQB, ByVal corporateID As Integer, ByVal webKey As Guid) As Boolean
        Dim req As qbxml = New qbxml
        Dim xmlResultDoc As XmlDocument
        Dim nodeResults As XmlNode
        Dim xmlResults As String

        xmlResultDoc = New XmlDocument

        'First check if the Payment exists
        Me.attrIndex = 0
        Me.attrsName(Me.attrIndex) = "onError"
        Me.attrsValue(Me.attrIndex) = "stopOnError"
        Me.attrCount = Me.attrIndex + 1


        Me.cRequestID += 1
        req.Init()
        req.AddTagTopLevel("?xml version=""1.0"" ?")
        req.AddTagTopLevel("?qbxml version=""2.0"" ?")
        req.AddAggregateTagOnly("QBXML")
        req.AddAggregate("QBXMLMsgsRq", Me.attrsName, Me.attrsValue, Me.attrCount)
        Me.attrsName(Me.attrIndex) = "requestID"
        Me.attrsValue(Me.attrIndex) = Me.cRequestID
        req.AddAggregate("ReceivePaymentQueryRq", Me.attrsName, Me.attrsValue, Me.attrCount)
        ' The query filters on TxnID, while the add below writes TransactionNumber into RefNumber.
        req.AddElement("TxnID", tran.TransactionNumber)
        req.AddEndAggregate("ReceivePaymentQueryRq")
        req.AddEndAggregate("QBXMLMsgsRq")
        req.AddEndAggregate("QBXML")
        xmlResults = req.GetXML
        Dim response As String
        DoRequest(xmlResults, response)
        xmlResultDoc.LoadXml(response)

        nodeResults = xmlResultDoc.SelectSingleNode("/QBXML/QBXMLMsgsRs/ReceivePaymentQueryRs/ReceivePaymentRet")
        Dim nodeRefNumber As XmlNode
        If Not nodeResults Is Nothing Then
            nodeRefNumber = nodeResults.SelectSingleNode("RefNumber")
        End If
        ' A payment counts as found only when the returned record carries a RefNumber child.
        If Not nodeRefNumber Is Nothing Then
            Return True
        Else
            Me.attrIndex = 0
            Me.attrsName(Me.attrIndex) = "onError"
            Me.attrsValue(Me.attrIndex) = "stopOnError"
            Me.attrCount = Me.attrIndex + 1


            Me.cRequestID += 1
            req.Init()
            req.AddTagTopLevel("?xml version=""1.0"" ?")
            req.AddTagTopLevel("?qbxml version=""2.0"" ?")
            req.AddAggregateTagOnly("QBXML")
            req.AddAggregate("QBXMLMsgsRq", Me.attrsName, Me.attrsValue, Me.attrCount)
            Me.attrsName(Me.attrIndex) = "requestID"
            Me.attrsValue(Me.attrIndex) = Me.cRequestID
            req.AddAggregate("ReceivePaymentAddRq", Me.attrsName, Me.attrsValue, Me.attrCount)
            req.AddAggregateTagOnly("ReceivePaymentAdd")

            req.AddAggregateTagOnly("CustomerRef")
            req.AddElement("ListID", custListID)
            req.AddEndAggregate("CustomerRef")

            req.AddElement("TxnDate", String.Format("{0:yyyy-MM-dd}", tran.TransactionDate))
            req.AddElement("RefNumber", tran.TransactionNumber)
            ' Amounts are negated as for credit memos: a transaction amount of -100 becomes
            ' "100.00".
            req.AddElement("TotalAmount", String.Format("{0:#.00}", tran.Amount * -1))
            ' No target invoices are listed in the request; IsAutoApply leaves the choice of open
            ' invoices to QuickBooks.
            req.AddElement("IsAutoApply", "true")
            req.AddEndAggregate("ReceivePaymentAdd")
            req.AddEndAggregate("ReceivePaymentAddRq")
            req.AddEndAggregate("QBXMLMsgsRq")
            req.AddEndAggregate("QBXML")
            xmlResults = req.GetXML

            DoRequest(xmlResults, response)
            xmlResultDoc.LoadXml(response)

            nodeResults = xmlResultDoc.SelectSingleNode("/QBXML/QBXMLMsgsRs/ReceivePaymentAddRs/ReceivePaymentRet")
            If Not nodeResults Is Nothing Then nodeRefNumber = nodeResults.SelectSingleNode("RefNumber")
        End If

    End Function
    ''' <summary>
    ''' Returns the customer's QuickBooks ListID, either found by full name or created with contact,
    ''' billing address, terms, account number and credit limit; an empty string means the add was
    ''' refused.
    ''' </summary>
    Public Function AddCustomer(ByVal customer As zennovan.obvilix.Customer, ByVal corporateID As Integer, ByVal webKey As Guid) As String
        Dim req As qbxml = New qbxml
        Dim xmlResultDoc As XmlDocument
        Dim nodeResults As XmlNode
        Dim xmlResults As String
        Dim response As String

        xmlResultDoc = New XmlDocument

        'First check if Customer exists
        Me.attrIndex = 0
        Me.attrsName(Me.attrIndex) = "onError"
        Me.attrsValue(Me.attrIndex) = "stopOnError"
        Me.attrCount = Me.attrIndex + 1


        Me.cRequestID += 1
        req.Init()
        req.AddTagTopLevel("?xml version=""1.0"" ?")
        req.AddTagTopLevel("?qbxml version=""2.0"" ?")
        req.AddAggregateTagOnly("QBXML")
        req.AddAggregate("QBXMLMsgsRq", Me.attrsName, Me.attrsValue, Me.attrCount)
        Me.attrsName(Me.attrIndex) = "requestID"
        Me.attrsValue(Me.attrIndex) = Me.cRequestID
        req.AddAggregate("CustomerQueryRq", Me.attrsName, Me.attrsValue, Me.attrCount)
        ' The name key is CustomerID followed by the trimmed names: ID 42 with FirstName " Ann "
        ' and LastName "Lee" gives "42 - Ann Lee". A blank or Nothing FirstName gives "42 - Lee",
        ' since Trim turns Nothing into an empty string. The add below builds Name the same way,
        ' so later runs find the customer.
        If Not Trim(customer.FirstName) = String.Empty Then
            req.AddElement("FullName", String.Format("{0} - {1} {2}", customer.CustomerID, Trim(customer.FirstName), Trim(customer.LastName)))
        Else
            req.AddElement("FullName", String.Format("{0} - {1}", customer.CustomerID, Trim(customer.LastName)))
        End If

        req.AddEndAggregate("CustomerQueryRq")

        req.AddEndAggregate("QBXMLMsgsRq")
        req.AddEndAggregate("QBXML")
        xmlResults = req.GetXML

        DoRequest(xmlResults, response)
        xmlResultDoc.LoadXml(response)
        nodeResults = xmlResultDoc.SelectSingleNode("/QBXML/QBXMLMsgsRs/CustomerQueryRs/CustomerRet")
        If Not nodeResults Is Nothing Then
            ' A returned customer without a ListID child would throw a NullReferenceException
            ' here.
            Return nodeResults.SelectSingleNode("ListID").InnerText
        Else
            'Add Customer
            Me.attrIndex = 0
            Me.attrsName(Me.attrIndex) = "onError"
            Me.attrsValue(Me.attrIndex) = "stopOnError"
            Me.attrCount = Me.attrIndex + 1


            Me.cRequestID += 1

            req.Init()
            req.AddTagTopLevel("?xml version=""1.0"" ?")
            req.AddTagTopLevel("?qbxml version=""2.0"" ?")
            req.AddAggregateTagOnly("QBXML")
            req.AddAggregate("QBXMLMsgsRq", Me.attrsName, Me.attrsValue, Me.attrCount)
            Me.attrsName(Me.attrIndex) = "requestID"
            Me.attrsValue(Me.attrIndex) = Me.cRequestID
            req.AddAggregate("CustomerAddRq", Me.attrsName, Me.attrsValue, Me.attrCount)
            req.AddAggregateTagOnly("CustomerAdd")
            'If customer has First Name then the name should be "CustomerID - First Name Last Name"
            If Not Trim(customer.FirstName) = String.Empty Then
                req.AddElement("Name", String.Format("{0} - {1} {2}", customer.CustomerID, Trim(customer.FirstName), Trim(customer.LastName)))
            Else
                req.AddElement("Name", String.Format("{0} - {1}", customer.CustomerID, Trim(customer.LastName)))
            End If
            req.AddElement("IsActive", 1)
            req.AddElement("Salutation", customer.Title)
            req.AddElement("CompanyName", customer.Company)
            req.AddElement("FirstName", customer.FirstName)
            req.AddElement("LastName", customer.LastName)
            req.AddAggregateTagOnly("BillAddress")
            req.AddElement("Addr1", customer.Address1)
            req.AddElement("Addr2", customer.Address2)
            req.AddElement("City", customer.City)
            req.AddElement("State", customer.State)
            req.AddElement("PostalCode", customer.Zip)
            req.AddElement("Country", customer.Country)
            req.AddEndAggregate("BillAddress")
            req.AddElement("Phone", customer.PhoneNumber)
            req.AddElement("Fax", customer.FaxNumber)
            req.AddElement("Email", customer.EmailAddress)
            ' First and last names are joined before trimming, so an empty FirstName leaves only
            ' the last name, e.g. "Lee".
            req.AddElement("Contact", Trim(customer.FirstName + " " + customer.LastName))

            ' FindTerms sends its own request in the middle of this build and bumps cRequestID.
            ' When the terms are not found, the customer is still added without TermsRef, and an
            ' ExceptionAsEmail notice is sent with the corporate ID and web key.
            If Me.FindTerms(customer.TermsName) Then
                req.AddAggregateTagOnly("TermsRef")
                req.AddElement("FullName", customer.TermsName)
                req.AddEndAggregate("TermsRef")
            Else
                Dim curException As ExceptionAsEmail = New ExceptionAsEmail
                curException.CorporateID = corporateID
                curException.WebKey = webKey
                curException.Subject = "RalreZo QuickBooks Sync Manager Service."
                Dim sbBody As New StringBuilder
                sbBody.Append(String.Format("RalreZo QuickBooks Sync Manager Service did not find {0} terms in QuckBooks work file which are assigned to you customer {1} {2}.", customer.TermsName, customer.FirstName, customer.LastName))
                sbBody.AppendLine()
                sbBody.AppendLine()
                curException.MessageBody = sbBody.ToString
                curException.Send()
                curException = Nothing
            End If
            req.AddElement("AccountNumber", customer.AccountNumber)
            ' A zero CreditLimit is written ".00", because #.00 prints no leading zero.
            req.AddElement("CreditLimit", String.Format("{0:#.00}", customer.CreditLimit))

            req.AddEndAggregate("CustomerAdd")

            req.AddEndAggregate("CustomerAddRq")
            req.AddEndAggregate("QBXMLMsgsRq")
            req.AddEndAggregate("QBXML")
            xmlResults = req.GetXML

            DoRequest(xmlResults, response)
            xmlResultDoc.LoadXml(response)
            nodeResults = xmlResultDoc.SelectSingleNode("/QBXML/QBXMLMsgsRs/CustomerAddRs/CustomerRet")
            ' A refused add returns no customer, and an empty ListID.
            If nodeResults Is Nothing Then Return String.Empty
            Return nodeResults.SelectSingleNode("ListID").InnerText
        End If
    End Function
    ''' <summary>
    ''' Returns True only when a TermsQuery by FullName comes back with a StandardTermsRet holding a
    ''' ListID; terms returned under any other element name, or an error reply, give False.
    ''' </summary>
    Public Function FindTerms(ByVal termsName As String) As Boolean
        Dim req As qbxml = New qbxml
        Dim xmlResults As String
        Dim xmlResultDoc As XmlDocument
        Dim nodeResults As XmlNode
        Dim termsID As String
        Dim response As String

        xmlResultDoc = New XmlDocument
        'First check if the terms exist
        Me.attrIndex = 0
        Me.attrsName(Me.attrIndex) = "onError"
        Me.attrsValue(Me.attrIndex) = "stopOnError"
        Me.attrCount = Me.attrIndex + 1


        Me.cRequestID += 1
        req.Init()
        req.AddTagTopLevel("?xml version=""1.0"" ?")
        req.AddTagTopLevel("?qbxml version=""2.0"" ?")
        req.AddAggregateTagOnly("QBXML")
        req.AddAggregate("QBXMLMsgsRq", Me.attrsName, Me.attrsValue, Me.attrCount)
        Me.attrsName(Me.attrIndex) = "requestID"
        Me.attrsValue(Me.attrIndex) = Me.cRequestID
        req.AddAggregate("TermsQueryRq", Me.attrsName, Me.attrsValue, Me.attrCount)
        req.AddElement("FullName", termsName)
        req.AddEndAggregate("TermsQueryRq")
        req.AddEndAggregate("QBXMLMsgsRq")
        req.AddEndAggregate("QBXML")
        xmlResults = req.GetXML
        DoRequest(xmlResults, response)
        xmlResultDoc.LoadXml(response)
        nodeResults = xmlResultDoc.SelectSingleNode("/QBXML/QBXMLMsgsRs/TermsQueryRs/StandardTermsRet")
        If Not nodeResults Is Nothing Then
            termsID = nodeResults.SelectSingleNode("ListID").InnerText
        End If
        ' termsID stays Nothing unless a ListID was read above.
        If Not termsID Is Nothing Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Posts all entries as lines of a single JournalEntryAdd dated today and returns True only
    ''' when the reply contains a JournalEntryRet. No existence check is made first, so each call
    ''' sends a new add request.
    ''' </summary>
    Public Function AddJournalEntries(ByVal journalEntries As List(Of zennovan.obvilix.AccountingPayment), ByVal corporateID As Integer, ByVal webKey As Guid) As Boolean
        Dim req As qbxml = New qbxml
        Dim nodeResults As XmlNode
        Dim xmlResults As String
        Dim response As String

        Dim xmlResultDoc As XmlDocument
        xmlResultDoc = New XmlDocument


        Me.cRequestID += 1
        Me.attrIndex = 0
        Me.attrsName(Me.attrIndex) = "onError"
        Me.attrsValue(Me.attrIndex) = "stopOnError"
        Me.attrCount = Me.attrIndex + 1

        req.Init()
        req.AddTagTopLevel("?xml version=""1.0"" ?")
        req.AddTagTopLevel("?qbxml version=""2.0"" ?")
        req.AddAggregateTagOnly("QBXML")
        req.AddAggregate("QBXMLMsgsRq", Me.attrsName, Me.attrsValue, Me.attrCount)
        Me.attrsName(Me.attrIndex) = "requestID"
        Me.attrsValue(Me.attrIndex) = Me.cRequestID
        req.AddAggregate("JournalEntryAddRq", Me.attrsName, Me.attrsValue, Me.attrCount)
        req.AddAggregateTagOnly("JournalEntryAdd")
        req.AddElement("TxnDate", String.Format("{0:yyyy-MM-dd}", Date.Today))
        req.AddElement("RefNumber", Convert.ToInt32(String.Format("{0:yyyyMMdd}", DateTime.Now)) + Convert.ToInt32(String.Format("{0:HHMMss}", DateTime.Now)).ToString)
        Dim incomeAccount As String = String.Empty
        ' An empty list still sends a JournalEntryAdd, one with no lines.
        For Each debitCredit As obvilix.AccountingPayment In journalEntries

            incomeAccount = debitCredit.AccountingFullName
            ' SalesItem and SoftwareItem become credit lines and Payment becomes a debit line. Any
            ' other AccountType, including the IncomeType.SalesTax entry that
            ' ImportQBDebitsCredits appends, matches no case and adds no line.
            Select Case debitCredit.AccountType
                Case zennovan.obvilix.IncomeType.SalesItem
                    req.AddAggregateTagOnly("JournalCreditLine")
                    req.AddAggregateTagOnly("AccountRef")
                    req.AddElement("FullName", incomeAccount)
                    req.AddEndAggregate("AccountRef")
                    ' IncomeAmount is written unsigned by sign handling, e.g. 12.5 gives "12.50",
                    ' so the debit or credit side comes only from the element name chosen above.
                    req.AddElement("Amount", String.Format("{0:#.00}", debitCredit.IncomeAmount))
                    req.AddEndAggregate("JournalCreditLine")
                Case zennovan.obvilix.IncomeType.SoftwareItem
                    req.AddAggregateTagOnly("JournalCreditLine")
                    req.AddAggregateTagOnly("AccountRef")
                    req.AddElement("FullName", incomeAccount)
                    req.AddEndAggregate("AccountRef")
                    req.AddElement("Amount", String.Format("{0:#.00}", debitCredit.IncomeAmount))
                    req.AddEndAggregate("JournalCreditLine")
                Case zennovan.obvilix.IncomeType.Payment
                    req.AddAggregateTagOnly("JournalDebitLine")
                    req.AddAggregateTagOnly("AccountRef")
                    req.AddElement("FullName", debitCredit.AccountingFullName)
                    req.AddEndAggregate("AccountRef")
                    req.AddElement("Amount", String.Format("{0:#.00}", debitCredit.IncomeAmount))
                    req.AddEndAggregate("JournalDebitLine")
            End Select
            incomeAccount = String.Empty
        Next
        req.AddEndAggregate("JournalEntryAdd")
        req.AddEndAggregate("JournalEntryAddRq")
        req.AddEndAggregate("QBXMLMsgsRq")
        req.AddEndAggregate("QBXML")
        xmlResults = req.GetXML
        DoRequest(xmlResults, response)
        xmlResultDoc.LoadXml(response)
        nodeResults = xmlResultDoc.SelectSingleNode("/QBXML/QBXMLMsgsRs/JournalEntryAddRs/JournalEntryRet")
        Return Not nodeResults Is Nothing
    End Function
    ''' <summary>
    ''' Returns QuickBooks' whole reply to an AccountQuery filtered by accountType, loaded into an
    ''' XmlDocument for the caller to read.
    ''' </summary>
    Public Function GetAccounts(ByVal accountType As String) As XmlDocument
        Dim qbRequest As qbxml = New qbxml
        Dim XML As String = ""
        Dim Response As String = ""
        ' The counter is set back to 1 rather than incremented, so requests that follow restart
        ' numbering from 2.
        Me.cRequestID = 1
        Me.attrIndex = 0
        Me.attrsName(Me.attrIndex) = "onError"
        Me.attrsValue(Me.attrIndex) = "stopOnError"
        Me.attrCount = Me.attrIndex + 1
        Response = ""

        qbRequest.Init()
        qbRequest.AddTagTopLevel("?xml version=""1.0"" ?")
        ' This request sends a DOCTYPE line where the other methods send the qbxml version
        ' instruction.
        qbRequest.AddTagTopLevel("!DOCTYPE QBXML PUBLIC '-//INTUIT//DTD QBXML QBD 1.0//EN' ")
        qbRequest.AddAggregateTagOnly("QBXML")
        qbRequest.AddAggregate("QBXMLMsgsRq", Me.attrsName, Me.attrsValue, Me.attrCount)
        Me.attrsName(Me.attrIndex) = "requestID"
        Me.attrsValue(Me.attrIndex) = Me.cRequestID
        qbRequest.AddAggregate("AccountQueryRq", Me.attrsName, Me.attrsValue, Me.attrCount)
        qbRequest.AddElement("AccountType", accountType)
        qbRequest.AddEndAggregate("AccountQueryRq")
        qbRequest.AddEndAggregate("QBXMLMsgsRq")
        qbRequest.AddEndAggregate("QBXML")
        XML = qbRequest.GetXML
        DoRequest(XML, Response)
        GetAccounts = New XmlDocument
        ' An empty or malformed reply makes LoadXml throw an XmlException instead of returning a
        ' document.
        GetAccounts.LoadXml(Response)
        Return GetAccounts
    End Function
    ''' <summary>
    ''' Collects the accounting payments between g_application.LastRunDate and endDate and appends
    ''' one sales-tax entry built from g_application's sales-tax account. It then passes the list to
    ''' AddJournalEntries on the qb argument, not on Me.
    ''' </summary>
    Public Sub ImportQBDebitsCredits(ByVal qb As qb, ByVal stores As String, ByVal endDate As DateTime)
        Dim accountingPayments As Collections.Generic.List(Of obvilix.AccountingPayment) = New Collections.Generic.List(Of obvilix.AccountingPayment)
        Dim accounting As obvilix.Accounting = New obvilix.Accounting
        Dim synchTransactions As obvilix.SynchAccounts = accounting.GetAccountingPayments(g_application.CorporateID, stores, g_application.WebKey, g_application.LastRunDate, endDate)
        ' A Nothing reply means there is nothing to post for this period.
        If synchTransactions Is Nothing Then
            Return
        End If
        ' Entries keep the order in which they were received, and the sales-tax entry always goes
        ' last.
        For Each accountingPayment As obvilix.AccountingPayment In synchTransactions.SynchedPayments.AccountingPayments1
            accountingPayments.Add(accountingPayment)
        Next
        Dim accountingPaymentSalesTax As obvilix.AccountingPayment = New obvilix.AccountingPayment
        accountingPaymentSalesTax.AccountingAccountID = g_application.SalesTaxAccountNumber
        accountingPaymentSalesTax.AccountingFullName = g_application.SalesTaxAccountName
        accountingPaymentSalesTax.AccountType = obvilix.IncomeType.SalesTax
        ' synchTransactions.SalesTax is read without a Nothing check, so a reply without it throws
        ' a NullReferenceException here.
        accountingPaymentSalesTax.IncomeAmount = synchTransactions.SalesTax.SalesTaxTotal
        accountingPayments.Add(accountingPaymentSalesTax)
        If Not synchTransactions Is Nothing Then
            ' The Boolean result is ignored, so a refused journal entry does not stop the caller.
            qb.AddJournalEntries(accountingPayments, g_application.CorporateID, g_application.WebKey)
        End If

    End Sub
    ''' <summary>
    ''' For each customer with account transactions in the period, finds or creates the QuickBooks
    ''' customer, then posts each transaction by its TransactionType. The results of the posting
    ''' calls are ignored, so one failure does not stop the rest.
    ''' </summary>
    Public Sub ImportCustomerTransactions(ByVal qb As qb, ByVal stores As String, ByVal endDate As DateTime)
        Dim accounting As obvilix.Accounting = New obvilix.Accounting
        Dim customers As obvilix.Customers = accounting.GetCustomersAccountsTransactions(g_application.CorporateID, stores, g_application.LastRunDate, endDate)

        If customers Is Nothing Then
            Return
        End If
        Dim customerListID As String
        For Each customer As obvilix.Customer In customers.List
            ' AddCustomer costs one request when the customer is found and three when it is added:
            ' the query, FindTerms and the add.
            customerListID = qb.AddCustomer(customer, g_application.CorporateID, g_application.WebKey)
            ' A customer that could not be found or added is skipped, and the import goes on with
            ' the next one.
            If customerListID = String.Empty Then
                Continue For
            End If
            Dim transactions As obvilix.TransToQB = customer.TransactionsToQB
            ' So is a customer with no transactions.
            If transactions Is Nothing Then
                Continue For
            End If
            For Each tran As obvilix.TranToQB In transactions.List
                Select Case tran.TransactionType
                    Case "Charge"  'Charge increases Receivable
                        qb.AddInvoice(customerListID, customer, tran, g_application.CorporateID, g_application.WebKey)
                    Case "Return"  'Return decreases Receivable
                        qb.AddCreditMemo(customerListID, tran, g_application.CorporateID, g_application.WebKey)
                    Case "Payment" 'Payment decreases Receivable
                        qb.AddPayment(customerListID, tran, g_application.CorporateID, g_application.WebKey)
                    Case Else
                        ' Types other than the three named ones are routed by sign: -15 goes to
                        ' AddCreditMemo, which writes "15.00", while 0 or any positive amount goes
                        ' to AddInvoice, where 0 is written ".00".
                        If tran.Amount < 0 Then
                            qb.AddCreditMemo(customerListID, tran, g_application.CorporateID, g_application.WebKey)
                        Else
                            qb.AddInvoice(customerListID, customer, tran, g_application.CorporateID, g_application.WebKey)
                        End If

                End Select

            Next
        Next

    End Sub

End Class
