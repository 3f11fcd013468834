<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What the tests share: the web service stand-in on the tests' port, working on a copy of its
''' data, and a fresh settings file and company file for each test.
''' </summary>
Public Module Harness

    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "clqbui-tests")
    Public ReadOnly WebKey As New Guid("3f2b6c1e-8a4d-4e5f-9b7a-2c1d0e9f8a71")
    Public Const CorporateID As Integer = 1001
    Private _started As Boolean

    ''' <summary>
    ''' Starts the service once, ends any company-file session, removes the settings file and
    ''' gives a new application object with a new copy of the sample company file.
    ''' </summary>
    Public Function Fresh() As zennovan.application
        Dim bin As String = Path.GetDirectoryName(GetType(Harness).Assembly.Location)
        If Not _started Then
            If Directory.Exists(Folder) Then Directory.Delete(Folder, True)
            Directory.CreateDirectory(Folder)
            File.Copy(Path.Combine(bin, "data.xml"), Path.Combine(Folder, "data.xml"))
            AccountingService.Service.Start(Path.Combine(Folder, "data.xml"), "http://localhost:8732/")
            _started = True
        End If
        zennovan.utility.EndQBSession()
        File.Delete(New zennovan.application().Location)
        Dim company As String = Path.Combine(Folder, Guid.NewGuid().ToString & ".qbw")
        File.Copy(Path.Combine(bin, "sample.qbw"), company)
        zennovan.utility.g_application = New zennovan.application
        zennovan.utility.g_application.QuickBooksFilePath = company
        Return zennovan.utility.g_application
    End Function

    ''' <summary>A fresh settings file for the corporation, with a session on a fresh company file.</summary>
    Public Function Connected() As zennovan.qb
        Dim app As zennovan.application = Fresh()
        app.CorporateID = CStr(CorporateID)
        app.WebKey = WebKey
        zennovan.utility.StartQBSession(app.QuickBooksFilePath)
        Return New zennovan.qb(app)
    End Function

    Public Function Outbox() As String
        Dim mail As String = Path.Combine(Folder, "outbox.txt")
        Return If(File.Exists(mail), File.ReadAllText(mail), "")
    End Function

    Public Function CompanyFile() As Xml.XmlDocument
        Dim doc As New Xml.XmlDocument
        doc.Load(zennovan.utility.g_application.QuickBooksFilePath)
        Return doc
    End Function

End Module
