Imports zennovan
Imports zennovan.obvilix

''' <summary>The settings file, the frequency rule and the appSettings values of application.</summary>
Public Class LibraryTests

    ''' <summary>
    ''' A second application is built with no explicit save call, so each property setter must
    ''' persist on its own. The assertions show what reading back does: the sales tax text is split
    ''' at "|" and trimmed into "2200" and "Sales Tax Payable", the stores come back in order with
    ''' their IDs joined as "3,9", and the trailing vbCrLf on the frequency is dropped.
    ''' </summary>
    <Fact>
    Public Sub SettingsWrittenByOneApplicationAreReadBackByANewOne()
        Dim app As application = Fresh()
        app.CorporateID = "1001"
        app.WebKey = WebKey
        app.SalesTaxAccount = "2200        |     Sales Tax Payable"
        app.Stores = New List(Of Store) From {New Store With {.StoreID = 3, .StoreName = "Downtown"}, New Store With {.StoreID = 9, .StoreName = "Airport"}}
        app.SynchFrequency = "Weekly" & vbCrLf
        ' Seconds are included so that the read-back is checked to the exact second and not just
        ' to the day.
        app.LastRunDate = New Date(2026, 12, 1, 9, 30, 15)

        Dim restored As New application
        Assert.True(restored.Exists)
        Assert.Equal("1001", restored.CorporateID)
        Assert.Equal(WebKey, restored.WebKey)
        Assert.Equal("2200", restored.SalesTaxAccountNumber)
        Assert.Equal("Sales Tax Payable", restored.SalesTaxAccountName)
        Assert.Equal("3,9", restored.GetStores)
        Assert.Equal("Airport", restored.Stores(1).StoreName)
        Assert.Equal("Weekly", restored.SynchFrequency)
        Assert.Equal(New Date(2026, 12, 1, 9, 30, 15), restored.LastRunDate)
        ' QuickBooksFilePath is never assigned here, so this only checks that both instances
        ' derive the same value.
        Assert.Equal(app.QuickBooksFilePath, restored.QuickBooksFilePath)
    End Sub

    <Fact>
    Public Sub ASettingsFileWithNoStoresAndNoRunGivesAnEmptyListAndNoRunDate()
        Dim app As application = Fresh()
        app.Stores = New List(Of Store)

        Dim restored As New application
        Assert.Empty(restored.Stores)
        ' With no stores, GetStores gives "-1", the same store argument the service calls in these
        ' tests pass.
        Assert.Equal("-1", restored.GetStores)
        ' A run date that was never written reads back as Date.MinValue, which ReadyToSynchronize
        ' treats as never run.
        Assert.Equal(Date.MinValue, restored.LastRunDate)
    End Sub

    <Fact>
    Public Sub ReadyToSynchronizeFollowsTheFrequencyAndTheLastRun()
        Dim app As application = Fresh()
        app.SynchFrequency = "Daily"
        Assert.True(app.ReadyToSynchronize, "never run")

        ' The run was 90 minutes ago, so an hour has passed but a day has not: Hourly is due and
        ' Daily is not.
        app.LastRunDate = Date.Now.AddMinutes(-90)
        app.SynchFrequency = "Hourly"
        Assert.True(app.ReadyToSynchronize)
        app.SynchFrequency = "Daily"
        Assert.False(app.ReadyToSynchronize)

        ' The run was 2 days ago, so Daily is due and Weekly is not. At 8 days, Weekly is due and
        ' Monthly is not.
        app.LastRunDate = Date.Now.AddDays(-2)
        Assert.True(app.ReadyToSynchronize)
        app.SynchFrequency = "Weekly"
        Assert.False(app.ReadyToSynchronize)

        app.LastRunDate = Date.Now.AddDays(-8)
        Assert.True(app.ReadyToSynchronize)
        app.SynchFrequency = "Monthly"
        Assert.False(app.ReadyToSynchronize)

        ' One calendar month and one minute have passed, which is just enough for Monthly.
        app.LastRunDate = Date.Now.AddMonths(-1).AddMinutes(-1)
        Assert.True(app.ReadyToSynchronize)

        ' Constantly is due even right after a run. An unknown name such as "Yearly" is never due,
        ' and neither is lowercase "hourly", so the name must match case exactly.
        app.LastRunDate = Date.Now
        app.SynchFrequency = "Constantly"
        Assert.True(app.ReadyToSynchronize)
        app.SynchFrequency = "Yearly"
        Assert.False(app.ReadyToSynchronize)
        app.SynchFrequency = "hourly"
        Assert.False(app.ReadyToSynchronize)
    End Sub

    <Fact>
    Public Sub SettingReadsBackWhatItWroteAndGivesTheDefaultForAnUnknownKey()
        Dim app As application = Fresh()
        ' A fresh GUID keeps the key from clashing with keys written by other runs.
        Dim key As String = "test" & Guid.NewGuid().ToString("N")

        app(key) = "first"
        app(key) = "second"
        Assert.Equal("second", app(key, "none"))
        ' A new instance sees "second", so the second write replaced the first in storage and not
        ' just in memory.
        Dim other As New application
        Assert.Equal("second", other(key))
        Assert.Equal("none", app(key & "-unknown", "none"))
    End Sub

End Class
