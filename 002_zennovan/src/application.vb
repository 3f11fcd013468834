' Holds the program's configuration and keeps it in a small XML file under the common application
' data folder: the corporate ID, web key, sales tax account, selected stores, synchronization
' frequency, last run date and an accounting file path. The constructor fixes the file location
' and loads any existing file into the fields. Every property setter then rewrites the whole file
' through Save, so a change is never kept only in memory. A separate indexer reads and writes keys
' in the executable's appSettings. ReadyToSynchronize compares the stored frequency and last run
' date with the current time to decide whether a run is due.
Partial Public Class application
    Private _corporateID As String
    Private _webkey As System.Guid

    Private _stores As List(Of zennovan.obvilix.Store)

    Private _location As String

    Private _synchfrequency As String
    Private _rundate As DateTime

    Private _quickbooksfilename As String
    Private _accountingsoftware As String

    Private _salestaxaccount As String

#Region "Public Constructor"
    Public Sub New()
        Dim v_localpath As String = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)

        ' An empty location setting puts the file in a fixed subfolder of the common data folder.
        ' Otherwise the setting is used as that subfolder.
        If My.Settings.ConfigurationFileLocation = "" Then
            _location = String.Format("{0}\{1}\{2}", v_localpath, "Intuit", My.Settings.ConfigurationFileName)
        Else
            _location = String.Format("{0}\{1}\{2}", v_localpath, My.Settings.ConfigurationFileLocation, My.Settings.ConfigurationFileName)

        End If

        ' If no file exists yet, Load leaves every field at its default, and nothing is written
        ' until the first setter runs.
        Me.Load()

    End Sub
#End Region

#Region "Public Read Write Proeprties"
    Public ReadOnly Property QuickBooksFileName As String
        Get
            If _quickbooksfilename IsNot Nothing Then
                ' Keeps only the text after the last backslash. For example, "C:\Books\Shop.dat"
                ' gives "Shop.dat", and a value with no backslash is returned whole.
                Return _quickbooksfilename.Split("\")(_quickbooksfilename.Split("\").Length - 1)
            Else
                Return ""
            End If

        End Get

    End Property

    Public Property QuickBooksFilePath As String
        Get
            Return _quickbooksfilename
        End Get
        Set(value As String)
            _quickbooksfilename = value
            Me.Save()
        End Set
    End Property

    Public Property SalesTaxAccount As String
        Get
            Return _salestaxaccount
        End Get
        Set(value As String)
            _salestaxaccount = value
            Me.Save()
        End Set
    End Property

    Public ReadOnly Property SalesTaxAccountNumber As String
        Get
            If _salestaxaccount <> "" Then
                ' The stored value holds the account number and the account name separated by "|".
                ' For example, "2200 | Sales Tax Payable" gives "2200" here and "Sales Tax
                ' Payable" from SalesTaxAccountName.
                Return _salestaxaccount.Split("|")(0).Trim(" ")
            Else
                Return ""
            End If
        End Get
    End Property

    Public ReadOnly Property SalesTaxAccountName As String
        Get
            If InStr(_salestaxaccount, "|") > 0 Then
                ' A value without a "|" has no name part, and gives "".
                Return _salestaxaccount.Split("|")(1).Trim(" ")
            Else
                Return ""
            End If
        End Get
    End Property
#End Region

#Region "Log Excpetions"
    Public Sub LogError(ByVal v_exception As Exception)
        ' Each entry is the current time and the exception's message, written through the
        ' application's My.Application.Log.
        My.Application.Log.WriteEntry(String.Format("{0}: {1}{2}", DateTime.Now, v_exception.Message, vbNewLine))
    End Sub

    'delegation
    Public Event Exception(ByRef v_Exception As Exception)

#End Region

    ''' <summary>
    ''' Indexer over the executable's appSettings, kept apart from the XML file handled by Save and
    ''' Load. A missing key returns v_defaultvalue. The configuration is opened again on every get
    ''' and every set.
    ''' </summary>
    Default Public Property Setting(ByVal v_key As String, Optional ByVal v_defaultvalue As String = "") As String
        Get
            Dim v_config As System.Configuration.Configuration

            v_config = System.Configuration.ConfigurationManager.OpenExeConfiguration(Configuration.ConfigurationUserLevel.None)

            Try
                If v_config Is Nothing Then
                    Return v_defaultvalue
                Else
                    If v_config.AppSettings.Settings(v_key) Is Nothing Then
                        Return v_defaultvalue
                    Else
                        Return v_config.AppSettings.Settings(v_key).Value
                    End If
                End If

            Catch ex As Exception
                LogError(ex)
                Return Nothing
            End Try

        End Get

        Set(value As String)
            ' OK, so we are going to update the configuration file early
            ' on so that if we get an error half way through, at least
            ' something is saved
            Dim v_config As System.Configuration.Configuration

            v_config = System.Configuration.ConfigurationManager.OpenExeConfiguration(Configuration.ConfigurationUserLevel.None)

            ' appSettings has no replace operation, so an existing key is removed and then added
            ' with the new value.
            If v_config.AppSettings.Settings(v_key) IsNot Nothing Then
                v_config.AppSettings.Settings.Remove(v_key)
            End If

            v_config.AppSettings.Settings.Add(v_key, value)

            v_config.Save(Configuration.ConfigurationSaveMode.Modified)
            ' Refreshing the section makes later reads through ConfigurationManager.AppSettings
            ' see the value just saved, rather than a cached copy.
            Configuration.ConfigurationManager.RefreshSection("appSettings")

        End Set

    End Property

    ''' <summary>
    ''' Builds a comma-separated list of store IDs. For example, stores 3 and 7 give "3,7", and an
    ''' empty list gives "-1", the same marker Save writes for no stores.
    ''' </summary>
    Public Function GetStores() As String
        Dim _tempstores As String = String.Empty
        Dim i As Integer

        If Stores.Count > 0 Then
            For i = 0 To Stores.Count - 1
                _tempstores &= Stores(i).StoreID.ToString
                If i < Stores.Count - 1 Then
                    _tempstores &= ","
                End If
            Next
        Else
            _tempstores = "-1"
        End If
        Return _tempstores
    End Function

    Public ReadOnly Property Exists As Boolean
        Get
            Return IO.File.Exists(_location)
        End Get
    End Property

    Public Property CorporateID As String
        Get
            Return _corporateID
        End Get
        Set(value As String)
            _corporateID = value
            Save()
        End Set
    End Property

    Public Property WebKey As System.Guid
        Get
            Return _webkey
        End Get
        Set(value As System.Guid)
            _webkey = value
            Save()
        End Set
    End Property

    Public Property Location As String
        Get
            Return _location
        End Get
        Set(value As String)
            _location = value
            Save()
        End Set
    End Property

    Public Property AccountingSoftware As String
        Get
            Return _accountingsoftware
        End Get
        Set(value As String)
            _accountingsoftware = value
            Save()
        End Set
    End Property

    Public Property SynchFrequency As String
        Get
            Return _synchfrequency
        End Get
        Set(value As String)
            ' Line breaks are stripped and the value is trimmed so it matches the exact words
            ' tested in ReadyToSynchronize. For example, "Daily" followed by a line break is
            ' stored as "Daily".
            _synchfrequency = Trim(value.Replace(vbCr, "").Replace(vbLf, ""))
            Save()
        End Set
    End Property
    Public Property LastRunDate As Date
        Get
            Return _rundate
        End Get
        Set(value As Date)
            _rundate = value
            Save()
        End Set
    End Property

    ''' <summary>
    ''' Rewrites the whole file from the current fields each time it is called, so setting several
    ''' properties in a row writes the file once per setter.
    ''' </summary>
    Private Sub Save()
        Dim v_xmlwriter As Xml.XmlTextWriter

        Try
            v_xmlwriter = New System.Xml.XmlTextWriter(_location, Nothing)
        Catch ex As System.IO.DirectoryNotFoundException
            Dim v_pathArray() As String = _location.Split("\")

            Dim v_pathToBuild As New System.Text.StringBuilder
            For i As Integer = 0 To v_pathArray.Count - 2
                v_pathToBuild.Append(v_pathArray(i))
                v_pathToBuild.Append("\")
            Next
            System.IO.Directory.CreateDirectory(v_pathToBuild.ToString)
            v_xmlwriter = New System.Xml.XmlTextWriter(_location, Nothing)

        End Try

        Try
            v_xmlwriter.WriteStartDocument()
            v_xmlwriter.WriteStartElement("ConfigurationSection")

            'Corporate ID
            v_xmlwriter.WriteStartElement("CorporateID")
            If _corporateID IsNot Nothing Then
                v_xmlwriter.WriteString(_corporateID)
            Else
                ' A Nothing corporate ID is saved as "0", so Load always finds text in this
                ' element.
                v_xmlwriter.WriteString("0")
            End If
            v_xmlwriter.WriteEndElement()

            'Web Key
            v_xmlwriter.WriteStartElement("WebKey")
            ' An unset key is saved as the empty Guid's text, which Load can parse back.
            v_xmlwriter.WriteString(_webkey.ToString)
            v_xmlwriter.WriteEndElement()

            'SalesTaxAcount
            v_xmlwriter.WriteStartElement("SalesTaxAccount")
            If _salestaxaccount IsNot Nothing Then
                v_xmlwriter.WriteString(_salestaxaccount)
            Else
                v_xmlwriter.WriteString("")
            End If
            v_xmlwriter.WriteEndElement()

            'Stores
            v_xmlwriter.WriteStartElement("Stores")
            If _stores IsNot Nothing Then
                If _stores.Count > 0 Then
                    For Each s As zennovan.obvilix.Store In _stores
                        v_xmlwriter.WriteStartElement("Store")
                        v_xmlwriter.WriteStartElement("StoreID")
                        v_xmlwriter.WriteString(s.StoreID.ToString)
                        v_xmlwriter.WriteEndElement()
                        v_xmlwriter.WriteStartElement("StoreName")
                        v_xmlwriter.WriteString(s.StoreName.ToString)
                        v_xmlwriter.WriteEndElement()
                        v_xmlwriter.WriteEndElement()
                    Next
                Else
                    ' Lists that are empty or Nothing both write one Store element holding only
                    ' "-1". Load skips it because it has no StoreID child.
                    v_xmlwriter.WriteStartElement("Store")
                    v_xmlwriter.WriteString("-1")
                    v_xmlwriter.WriteEndElement()
                End If
            Else
                v_xmlwriter.WriteStartElement("Store")
                v_xmlwriter.WriteString("-1")
                v_xmlwriter.WriteEndElement()
            End If
            v_xmlwriter.WriteEndElement()

            'Synchronization Frequency
            v_xmlwriter.WriteStartElement("SynchFrequency")
            v_xmlwriter.WriteString(_synchfrequency)
            v_xmlwriter.WriteEndElement()

            'Run Date
            If _rundate > Date.MinValue Then
                v_xmlwriter.WriteStartElement("LastRunDate")
                v_xmlwriter.WriteString(_rundate.ToString)
                v_xmlwriter.WriteEndElement()
            End If

            'QuickBooksFilename
            If _quickbooksfilename <> Nothing Then
                v_xmlwriter.WriteStartElement("QuickBooksFileName")
                v_xmlwriter.WriteString(_quickbooksfilename)
                v_xmlwriter.WriteEndElement()
            End If

            v_xmlwriter.WriteEndElement()
            v_xmlwriter.WriteEndDocument()
        Finally
            ' Closed even when a write step fails, so the file is not left open.
            v_xmlwriter.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Expects the CorporateID, WebKey, SalesTaxAccount, Stores and SynchFrequency elements, all of
    ''' which Save always writes. WebKey must hold text that parses as a Guid.
    ''' </summary>
    Private Sub Load()
        If Not IO.File.Exists(_location) Then
            Return
        End If

        ' Fields are filled directly, since the property setters would save the file again.
        Dim v_xmldocument As New Xml.XmlDocument
        v_xmldocument.Load(_location)
        Dim v_section As Xml.XmlElement = v_xmldocument.DocumentElement

        _corporateID = v_section("CorporateID").InnerText
        _webkey = New System.Guid(v_section("WebKey").InnerText)
        _salestaxaccount = v_section("SalesTaxAccount").InnerText

        ' The lone Store of -1 has no StoreID child, so it gives an empty list.
        _stores = New List(Of zennovan.obvilix.Store)
        For Each v_store As Xml.XmlElement In v_section("Stores").SelectNodes("Store[StoreID]")
            Dim s As New zennovan.obvilix.Store
            s.StoreID = CInt(v_store("StoreID").InnerText)
            s.StoreName = v_store("StoreName").InnerText
            _stores.Add(s)
        Next

        _synchfrequency = v_section("SynchFrequency").InnerText

        ' LastRunDate and the file name are optional because Save omits them when unset. When an
        ' element is absent, its field keeps its default.
        If v_section("LastRunDate") IsNot Nothing Then
            _rundate = Convert.ToDateTime(v_section("LastRunDate").InnerText)
        End If

        If v_section("QuickBooksFileName") IsNot Nothing Then
            _quickbooksfilename = v_section("QuickBooksFileName").InnerText
        End If

    End Sub

    ''' <summary>
    ''' Matches on StoreID alone, so a store with the same ID but a different name still counts as
    ''' contained. A Nothing list returns False.
    ''' </summary>
    Public Function Contains(ByVal otherStore As zennovan.obvilix.Store) As Boolean
        If (Stores IsNot Nothing) Then
            For Each s As zennovan.obvilix.Store In Stores
                If s.StoreID = otherStore.StoreID Then Return True
            Next
        End If

        Return False
    End Function

    Public Property Stores As List(Of zennovan.obvilix.Store)
        Get
            Return _stores
        End Get
        Set(value As List(Of zennovan.obvilix.Store))
            _stores = value
            Me.Save()
        End Set
    End Property

    Public ReadOnly Property ReadyToSynchronize As Boolean
        Get
            Dim frequency As String = SynchFrequency
            Dim dateObject As System.DateTime = System.DateTime.Now
            Dim invokeSynchronization = False

            Select Case frequency
                ' Any frequency other than the five words below, including an empty or unset
                ' value, falls to Case Else and returns False.
                Case "Constantly" 'not applicable; when the method is called then, obviously the constant synch is in action.
                    invokeSynchronization = True

                Case "Hourly"
                    ' Due once the interval has passed since the last run. For example, for
                    ' "Daily" with a last run at 10:00, the check is False at 09:59 the next day
                    ' and True from 10:00 on. A last run never set stays at Date.MinValue, so
                    ' every interval has passed and a run is due.
                    If DateAdd(DateInterval.Hour, 1, LastRunDate) <= dateObject Then
                        invokeSynchronization = True
                    End If

                Case "Daily"
                    If DateAdd(DateInterval.Day, 1, LastRunDate) <= dateObject Then
                        invokeSynchronization = True
                    End If

                Case "Weekly"
                    If DateAdd(DateInterval.Day, 7, LastRunDate) <= dateObject Then
                        invokeSynchronization = True
                    End If

                Case "Monthly"
                    ' DateAdd by month keeps the day of the month where it can and otherwise uses
                    ' the month's last day. For example, a last run on 31 January becomes due from
                    ' the last day of February at the same time.
                    If DateAdd(DateInterval.Month, 1, LastRunDate) <= dateObject Then
                        invokeSynchronization = True
                    End If

                Case Else 'nothing
            End Select

            Return invokeSynchronization
        End Get
    End Property

End Class
