''' <summary>
''' Covers users, privileges, licences, the licence server, configurations, defaults, statuses and
''' the error log through their adapters, filtered views and readers. It then checks the exceptions
''' for a missing user, a stale row, a user or privilege still referenced, a missing parent and a
''' Nothing dataset. SavePrivilege and SaveContact store the parents that SaveUser's row names, and
''' each helper returns the new key. The main test saves anna, bert and carl once and checks every
''' later read, change and delete against that fixed set, so its steps depend on running in order.
''' The last test pins the order in which licence pages come back.
''' </summary>
Public Class UserTests
    Inherits TestDatabase

    Private Function SaveUser(ByVal name As String, ByVal privilegeID As Long, ByVal contactID As Long, ByVal active As Boolean) As Long
        ' Every user gets the password "pw", which the stale-row test reads back to show a refused
        ' update wrote nothing.
        Return Save(Factory.GetxUsersDataAdapter(), New xUsersDataSet, "UserName", name, "UserPassword", "pw", "UserIsActive", active, "PrivilegeID", privilegeID, "ContactID", contactID)
    End Function

    Private Function SavePrivilege(ByVal description As String) As Long
        Return Save(Factory.GetxPrivilegesDataAdapter(), New xPrivilegesDataSet, "PrivilegeDescription", description)
    End Function

    Private Function SaveContact() As Long
        ' Each call stores a new contact, so two calls give two distinct keys despite equal names.
        Return Save(Factory.GetxContactsDataAdapter(), New xContactsDataSet, "ContactLastName", "Moss", "ContactIsActive", True)
    End Function

    <Fact>
    Public Sub UsersPrivilegesLicencesAndSettingsAreKeptReadChangedAndDeleted()
        Dim admin = SavePrivilege("Administrator"), clerk = SavePrivilege("Clerk")
        Dim contact = SaveContact(), other = SaveContact()
        ' anna is an active Administrator on contact, bert an active Clerk on contact, and carl an
        ' inactive Clerk on other. Each filter below picks from these three.
        Dim anna = SaveUser("anna", admin, contact, True), bert = SaveUser("bert", clerk, contact, True), carl = SaveUser("carl", clerk, other, False)

        ' xUsers: keyed, filtered and paged reads, counts
        Dim users = Factory.GetxUsersDataAdapter()
        Dim ds As New xUsersDataSet
        users.Fill(ds)
        ' Plain Fill returns rows in key order, which here is save order.
        Assert.Equal({"anna", "bert", "carl"}, ds.xUsers.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("UserName"))))
        ds = New xUsersDataSet : users.Fill(ds, bert)
        Assert.Equal(Of Object)("bert", ds.xUsers(0)("UserName"))
        Assert.Equal(clerk, ds.xUsers(0).PrivilegeID)
        ' FillPage takes a zero-based row offset and a row count: offset 1, count 1 is bert.
        ds = New xUsersDataSet : users.FillPage(ds, 1, 1)
        Assert.Equal(bert, ds.xUsers(0).UserID)
        Assert.Equal(3, users.GetRecordCount())
        ds = New xUsersDataSet : users.FillByPrivilegeID(ds, clerk)
        Assert.Equal({bert, carl}, ds.xUsers.Rows.Cast(Of xUsersDataSet.xUsersRow).Select(Function(r) r.UserID))
        ' Clerk users are bert and carl; offset 1 with room for 5 leaves carl alone.
        ds = New xUsersDataSet : users.FillPageByPrivilegeID(ds, clerk, 1, 5)
        Assert.Equal(carl, ds.xUsers(0).UserID)
        Assert.Equal(2, users.GetRecordCountByPrivilegeID(clerk))
        ds = New xUsersDataSet : users.FillByContactID(ds, contact)
        Assert.Equal(2, ds.xUsers.Count)
        ' Users on contact are anna and bert; offset 0, count 1 is anna.
        ds = New xUsersDataSet : users.FillPageByContactID(ds, contact, 0, 1)
        Assert.Equal(anna, ds.xUsers(0).UserID)
        Assert.Equal(1, users.GetRecordCountByContactID(other))
        Assert.Equal(3, ReadAll(New xUsersDataReader().Open()).Count)
        ' Reader columns go by ordinal: 0 is the user key, 1 the name, 2 the password.
        Assert.Equal(Of Object)("bert", ReadAll(New xUsersDataReader().OpenByUserID(bert)).Single()(1))
        Assert.Equal(2, ReadAll(New xUsersDataReader().OpenByContactID(contact)).Count)
        ' Assert.Equal(Of Object) compares boxed values, so the expected key must be a Long like
        ' the column; a boxed Integer would not be equal. CLng(other) below is needed for the same
        ' reason.
        Assert.Equal(Of Object)(CLng(carl), ReadAll(New xUsersDataReader().OpenByPrivilegeID(clerk)).Last()(0))

        ' the user views and their readers
        Dim vwUsers As New vwUsersDataSet
        ' The third argument selects on UserIsActive, so inactive carl is left out here, and False
        ' in the count below finds only carl.
        Factory.GetvwUsersDataAdapter().Fill(vwUsers, "", "", True)
        Assert.Equal({"anna", "bert"}, vwUsers.xUsers.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("UserName"))))
        ' The first text matches inside the user name: "er" lies within bert and carl, not at
        ' their start. The second matches the privilege description. carl drops out as inactive,
        ' leaving bert's Clerk row.
        vwUsers = New vwUsersDataSet : Factory.GetvwUsersDataAdapter().Fill(vwUsers, "er", "Cle", True)
        Assert.Equal(Of Object)("Clerk", vwUsers.xUsers.Rows.Cast(Of DataRow).Single()("PrivilegeDescription"))
        vwUsers = New vwUsersDataSet : Factory.GetvwUsersDataAdapter().FillPage(vwUsers, "", "", True, 1, 1)
        Assert.Equal(Of Object)("bert", vwUsers.xUsers.Rows.Cast(Of DataRow).Single()("UserName"))
        Assert.Equal(1, Factory.GetvwUsersDataAdapter().GetRecordCount("", "", False))
        Dim byUser As New vwUserByUserIDDataSet
        ' This view joins the privilege description onto the user, so anna's row reads
        ' Administrator.
        Factory.GetvwUserByUserIDDataAdapter().Fill(byUser, anna)
        Assert.Equal(Of Object)("Administrator", byUser.xUsers.Rows.Cast(Of DataRow).Single()("PrivilegeDescription"))
        byUser = New vwUserByUserIDDataSet : Factory.GetvwUserByUserIDDataAdapter().FillPage(byUser, carl, 0, 1)
        Assert.Equal(Of Object)(CLng(other), byUser.xUsers.Rows.Cast(Of DataRow).Single()("ContactID"))
        Assert.Equal(1, Factory.GetvwUserByUserIDDataAdapter().GetRecordCount(bert))
        ' Column 2 of this view reader is the privilege description.
        Assert.Equal(Of Object)("Clerk", ReadAll(New vwUserByUserIDDataReader().Open(bert)).Single()(2))
        Dim byContact As New vwUserByContactIDDataSet
        Factory.GetvwUserByContactIDDataAdapter().Fill(byContact, contact)
        Assert.Equal({"anna", "bert"}, byContact.xUsers.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("UserName"))))
        ' anna and bert share contact; offset 1 is bert.
        byContact = New vwUserByContactIDDataSet : Factory.GetvwUserByContactIDDataAdapter().FillPage(byContact, contact, 1, 1)
        Assert.Equal(Of Object)("bert", byContact.xUsers.Rows.Cast(Of DataRow).Single()("UserName"))
        Assert.Equal(2, Factory.GetvwUserByContactIDDataAdapter().GetRecordCount(contact))
        Assert.Equal(Of Object)("carl", ReadAll(New vwUserByContactIDDataReader().Open(other)).Single()(1))

        ' privileges
        Dim privileges As New xPrivilegesDataSet
        Factory.GetxPrivilegesDataAdapter().Fill(privileges)
        Assert.Equal(2, privileges.xPrivileges.Count)
        ' Offset 1 of the two privileges is Clerk, the second saved.
        privileges = New xPrivilegesDataSet : Factory.GetxPrivilegesDataAdapter().FillPage(privileges, 1, 1)
        Assert.Equal(Of Object)("Clerk", privileges.xPrivileges(0)("PrivilegeDescription"))
        privileges = New xPrivilegesDataSet
        Assert.True(Factory.GetxPrivilegesDataAdapter().FillByPrivilegeID(privileges, admin))
        Assert.Equal(2, Factory.GetxPrivilegesDataAdapter().GetRecordCount())
        Dim vwPrivileges As New vwPrivilegesDataSet
        Factory.GetvwPrivilegesDataAdapter().FillPage(vwPrivileges, 1, 1)
        Assert.Equal(Of Object)("Clerk", vwPrivileges.xPrivileges.Rows.Cast(Of DataRow).Single()("PrivilegeDescription"))
        vwPrivileges = New vwPrivilegesDataSet : Factory.GetvwPrivilegesDataAdapter().Fill(vwPrivileges)
        Assert.Equal(2, vwPrivileges.xPrivileges.Rows.Count)
        Assert.Equal(2, Factory.GetvwPrivilegesDataAdapter().GetRecordCount())

        ' licences and the licence server: kept and read only
        Dim licenses As New xLicensesDataSet
        ' Licences are keyed by text, so the Fill below takes "SITE" rather than a number.
        AddRow(licenses.xLicenses, "LicenseKey", "SEATS", "LicenseValue", "5")
        AddRow(licenses.xLicenses, "LicenseKey", "SITE", "LicenseValue", "North")
        Factory.GetxLicensesDataAdapter().Update(licenses)
        licenses = New xLicensesDataSet : Factory.GetxLicensesDataAdapter().Fill(licenses, "SITE")
        Assert.Equal(Of Object)("North", licenses.xLicenses(0)("LicenseValue"))
        ' Offset 1 is SITE, but SEATS was both saved first and sorts first, so this page cannot
        ' tell which order applies; the last test separates the two.
        licenses = New xLicensesDataSet : Factory.GetxLicensesDataAdapter().FillPage(licenses, 1, 1)
        Assert.Equal("SITE", licenses.xLicenses(0).LicenseKey)
        Assert.Equal(2, Factory.GetxLicensesDataAdapter().GetRecordCount())
        Dim vwLicenses As New vwLicensesDataSet
        ' The first text matches the key and the second the value: both keys contain S, but only
        ' North matches "Nor", leaving SITE.
        Factory.GetvwLicensesDataAdapter().Fill(vwLicenses, "S", "Nor")
        Assert.Equal(Of Object)("SITE", vwLicenses.xLicenses.Rows.Cast(Of DataRow).Single()("LicenseKey"))
        vwLicenses = New vwLicensesDataSet : Factory.GetvwLicensesDataAdapter().FillPage(vwLicenses, "", "", 1, 1)
        Assert.Equal(Of Object)("SITE", vwLicenses.xLicenses.Rows.Cast(Of DataRow).Single()("LicenseKey"))
        Assert.Equal(2, Factory.GetvwLicensesDataAdapter().GetRecordCount("S", ""))
        Dim servers As New xLicenseServerDataSet
        AddRow(servers.xLicenseServer, "LicenseServerKey", "HOST-A")
        AddRow(servers.xLicenseServer, "LicenseServerKey", "HOST-B")
        Factory.GetxLicenseServerDataAdapter().Update(servers)
        servers = New xLicenseServerDataSet
        ' FillByLicenseServerKey returns True when the key exists; paging below again returns the
        ' second server at offset 1.
        Assert.True(Factory.GetxLicenseServerDataAdapter().FillByLicenseServerKey(servers, "HOST-B"))
        servers = New xLicenseServerDataSet : Factory.GetxLicenseServerDataAdapter().FillPage(servers, 1, 1)
        Assert.Equal("HOST-B", servers.xLicenseServer(0).LicenseServerKey)
        Assert.Equal(2, Factory.GetxLicenseServerDataAdapter().GetRecordCount())

        ' configurations, defaults, status and error log
        Dim configurations As New xConfigurationsDataSet
        AddRow(configurations.xConfigurations, "ConfigurationKey", "Printer", "ConfigurationValue", "Laser", "ConfigurationPC", "PC1")
        AddRow(configurations.xConfigurations, "ConfigurationKey", "Scanner", "ConfigurationValue", "Wedge", "ConfigurationPC", "PC2")
        Factory.GetxConfigurationsDataAdapter().Update(configurations)
        ' Fill takes the configuration key text, and the Scanner row is on PC2.
        configurations = New xConfigurationsDataSet : Factory.GetxConfigurationsDataAdapter().Fill(configurations, "Scanner")
        Assert.Equal(Of Object)("PC2", configurations.xConfigurations(0)("ConfigurationPC"))
        configurations = New xConfigurationsDataSet : Factory.GetxConfigurationsDataAdapter().FillPage(configurations, 1, 1)
        Assert.Equal("Scanner", configurations.xConfigurations(0).ConfigurationKey)
        Assert.Equal(2, Factory.GetxConfigurationsDataAdapter().GetRecordCount())
        Dim vwConfigurations As New vwConfigurationsDataSet
        ' The filters are key, value and PC text. "Las" matches only Laser while "PC" matches both
        ' PCs, so Printer alone is left.
        Factory.GetvwConfigurationsDataAdapter().Fill(vwConfigurations, "", "Las", "PC")
        Assert.Equal(Of Object)("Printer", vwConfigurations.xConfigurations.Rows.Cast(Of DataRow).Single()("ConfigurationKey"))
        vwConfigurations = New vwConfigurationsDataSet : Factory.GetvwConfigurationsDataAdapter().FillPage(vwConfigurations, "", "", "", 1, 1)
        Assert.Equal(Of Object)("Scanner", vwConfigurations.xConfigurations.Rows.Cast(Of DataRow).Single()("ConfigurationKey"))
        Assert.Equal(2, Factory.GetvwConfigurationsDataAdapter().GetRecordCount("", "", "PC"))

        Dim defaults As New xDefaultsDataSet
        ' The row is cast to its typed form so its DefaultID can be read once the Update below has
        ' filled it.
        Dim tax = CType(AddRow(defaults.xDefaults, "DefaultKey", "Tax", "DefaultValue", "10"), xDefaultsDataSet.xDefaultsRow)
        AddRow(defaults.xDefaults, "DefaultKey", "Site", "DefaultValue", "North")
        Factory.GetxDefaultsDataAdapter().Update(defaults)
        Dim defaultsRead As New xDefaultsDataSet
        Factory.GetxDefaultsDataAdapter().Fill(defaultsRead, tax.DefaultID)
        Assert.Equal(Of Object)("10", defaultsRead.xDefaults(0)("DefaultValue"))
        ' Defaults page by key number, not by text: Site was added after Tax, so it sits at offset
        ' 1 even though it sorts before Tax.
        defaultsRead = New xDefaultsDataSet : Factory.GetxDefaultsDataAdapter().FillPage(defaultsRead, 1, 1)
        Assert.Equal(Of Object)("Site", defaultsRead.xDefaults(0)("DefaultKey"))
        Assert.Equal(2, Factory.GetxDefaultsDataAdapter().GetRecordCount())
        Dim vwDefaults As New vwDefaultsDataSet
        ' The single filter matches the default key; "Si" finds Site, whose value is North.
        Factory.GetvwDefaultsDataAdapter().Fill(vwDefaults, "Si")
        Assert.Equal(Of Object)("North", vwDefaults.xDefaults.Rows.Cast(Of DataRow).Single()("DefaultValue"))
        vwDefaults = New vwDefaultsDataSet : Factory.GetvwDefaultsDataAdapter().FillPage(vwDefaults, "", 1, 1)
        Assert.Equal(Of Object)("Site", vwDefaults.xDefaults.Rows.Cast(Of DataRow).Single()("DefaultKey"))
        Assert.Equal(2, Factory.GetvwDefaultsDataAdapter().GetRecordCount(""))

        Dim statuses As New xStatusDataSet
        AddRow(statuses.xStatus, "StatusDescription", "Open")
        ' closed is kept typed so its StatusID can be read after the Update.
        Dim closed = CType(AddRow(statuses.xStatus, "StatusDescription", "Closed"), xStatusDataSet.xStatusRow)
        Factory.GetxStatusDataAdapter().Update(statuses)
        Dim statusRead As New xStatusDataSet
        Assert.True(Factory.GetxStatusDataAdapter().FillByStatusID(statusRead, closed.StatusID))
        Assert.Equal(Of Object)("Closed", statusRead.xStatus(0)("StatusDescription"))
        statusRead = New xStatusDataSet : Factory.GetxStatusDataAdapter().FillPage(statusRead, 1, 1)
        Assert.Equal(Of Object)("Closed", statusRead.xStatus(0)("StatusDescription"))
        Assert.Equal(2, Factory.GetxStatusDataAdapter().GetRecordCount())
        Dim vwStatus As New vwStatusDataSet
        ' "lose" lies inside "Closed", not at its start, so this filter matches anywhere in the
        ' description.
        Factory.GetvwStatusDataAdapter().Fill(vwStatus, "lose")
        Assert.Equal(Of Object)(closed.StatusID, vwStatus.xStatus.Rows.Cast(Of DataRow).Single()("StatusID"))
        vwStatus = New vwStatusDataSet : Factory.GetvwStatusDataAdapter().FillPage(vwStatus, "", 1, 1)
        Assert.Equal(Of Object)("Closed", vwStatus.xStatus.Rows.Cast(Of DataRow).Single()("StatusDescription"))
        ' The count of 2 expects "O" to match "Closed", whose only o is lower case, as well as
        ' "Open".
        Assert.Equal(2, Factory.GetvwStatusDataAdapter().GetRecordCount("O"))

        Dim log As New xErrorLoggingDataSet
        ' Both entries name anna, who must exist or the insert is refused, as a later test shows.
        AddRow(log.xErrorLogging, "UserID", anna)
        AddRow(log.xErrorLogging, "UserID", anna)
        Factory.GetxErrorLoggingDataAdapter().Update(log)
        Dim logRead As New xErrorLoggingDataSet
        Factory.GetxErrorLoggingDataAdapter().FillByUserID(logRead, anna)
        Assert.Equal(2, logRead.xErrorLogging.Count)
        logRead = New xErrorLoggingDataSet : Factory.GetxErrorLoggingDataAdapter().FillPageByUserID(logRead, anna, 1, 1)
        ' Offset 1 of anna's entries must be the second one added, whose LogId the Update above
        ' filled in.
        Assert.Equal(log.xErrorLogging(1).LogId, logRead.xErrorLogging(0).LogId)
        Assert.Equal(2, Factory.GetxErrorLoggingDataAdapter().GetRecordCountByUserID(anna))
        Assert.Equal(2, Factory.GetxErrorLoggingDataAdapter().GetRecordCount())

        ' change one user and a licence value, delete a user, a licence server and a status
        ds = New xUsersDataSet : users.Fill(ds, bert)
        ' bert is renamed and moved to Administrator, so admin then counts anna and bert.
        ds.xUsers(0)("UserName") = "bertha"
        ds.xUsers(0).PrivilegeID = admin
        users.Update(ds)
        Assert.Equal(Of Object)("bertha", ReadAll(New xUsersDataReader().OpenByUserID(bert)).Single()(1))
        Assert.Equal(2, users.GetRecordCountByPrivilegeID(admin))
        ds = New xUsersDataSet : users.Fill(ds, carl)
        ' carl can be deleted because no error-log entry names him, whereas anna has two.
        ds.xUsers(0).Delete()
        users.Update(ds)
        Assert.Empty(ReadAll(New xUsersDataReader().OpenByUserID(carl)))
        licenses = New xLicensesDataSet : Factory.GetxLicensesDataAdapter().Fill(licenses, "SEATS")
        licenses.xLicenses(0)("LicenseValue") = "10"
        Factory.GetxLicensesDataAdapter().Update(licenses)
        ' The licence server is read by its text key before HOST-A is deleted, leaving HOST-B.
        servers = New xLicenseServerDataSet : Factory.GetxLicenseServerDataAdapter().Fill(servers, "HOST-A")
        servers.xLicenseServer(0).Delete()
        Factory.GetxLicenseServerDataAdapter().Update(servers)
        statusRead = New xStatusDataSet : Factory.GetxStatusDataAdapter().Fill(statusRead, closed.StatusID)
        statusRead.xStatus(0).Delete()
        Factory.GetxStatusDataAdapter().Update(statusRead)
        vwLicenses = New vwLicensesDataSet : Factory.GetvwLicensesDataAdapter().Fill(vwLicenses, "SEATS", "")
        Assert.Equal(Of Object)("10", vwLicenses.xLicenses.Rows.Cast(Of DataRow).Single()("LicenseValue"))
        Assert.Equal(1, Factory.GetxLicenseServerDataAdapter().GetRecordCount())
        ' Only Open remains after the Closed delete.
        Assert.Equal(1, Factory.GetvwStatusDataAdapter().GetRecordCount(""))
    End Sub

    <Fact>
    Public Sub AMissingUserIsNotFound()
        ' 99L names no stored user, so Fill by key throws not-found.
        Assert.Throws(Of xUsersDataAdapter.xUsersNotFoundException)(Sub() Factory.GetxUsersDataAdapter().Fill(New xUsersDataSet, 99L))
    End Sub

    <Fact>
    Public Sub AUserChangedByAnotherSinceItWasReadIsNotOverwritten()
        Dim user = SaveUser("anna", SavePrivilege("Clerk"), SaveContact(), True)
        Dim mine As New xUsersDataSet, theirs As New xUsersDataSet
        Factory.GetxUsersDataAdapter().Fill(mine, user)
        Factory.GetxUsersDataAdapter().Fill(theirs, user)
        ' theirs changes only the name and mine only the password, yet mine's update is refused,
        ' so the check covers the whole row rather than only the changed columns.
        theirs.xUsers(0)("UserName") = "annie"
        Factory.GetxUsersDataAdapter().Update(theirs)
        mine.xUsers(0)("UserPassword") = "secret"
        Assert.Throws(Of xUsersDataAdapter.xUsersDataChangedException)(Sub() Factory.GetxUsersDataAdapter().Update(mine))
        ' Column 2 still reads "pw", showing mine's password was never written.
        Assert.Equal(Of Object)("pw", ReadAll(New xUsersDataReader().OpenByUserID(user)).Single()(2))
    End Sub

    <Fact>
    Public Sub AUserOrPrivilegeStillReferencedIsNotDeleted()
        Dim privilege = SavePrivilege("Clerk")
        Dim user = SaveUser("anna", privilege, SaveContact(), True)
        Dim log As New xErrorLoggingDataSet
        AddRow(log.xErrorLogging, "UserID", user)
        Factory.GetxErrorLoggingDataAdapter().Update(log)
        Dim users As New xUsersDataSet
        Factory.GetxUsersDataAdapter().Fill(users, user)
        users.xUsers(0).Delete()
        ' The error-log entry blocks the user's delete, and the exception is named for that
        ' referencing table.
        Assert.Throws(Of xUsersDataAdapter.xErrorLoggingInvalidDeleteException)(Sub() Factory.GetxUsersDataAdapter().Update(users))
        Dim privileges As New xPrivilegesDataSet
        Factory.GetxPrivilegesDataAdapter().Fill(privileges, privilege)
        privileges.xPrivileges(0).Delete()
        ' The privilege is likewise held by the user; Assert.Single then shows the user was not
        ' removed.
        Assert.Throws(Of xPrivilegesDataAdapter.xUsersInvalidDeleteException)(Sub() Factory.GetxPrivilegesDataAdapter().Update(privileges))
        Assert.Single(ReadAll(New xUsersDataReader().OpenByPrivilegeID(privilege)))
    End Sub

    <Fact>
    Public Sub AUserOrLogEntryNamingNoRowIsNotSaved()
        Dim users As New xUsersDataSet
        ' Only the privilege key 99L names no row, since the contact is real, so the exception
        ' points at privileges.
        AddRow(users.xUsers, "UserName", "anna", "PrivilegeID", 99L, "ContactID", SaveContact())
        Assert.Throws(Of xUsersDataAdapter.xPrivilegesForeignKeyNotFoundException)(Sub() Factory.GetxUsersDataAdapter().Update(users))
        Dim log As New xErrorLoggingDataSet
        AddRow(log.xErrorLogging, "UserID", 99L)
        ' An error-log entry for user 99L is refused the same way; both counts stay 0.
        Assert.Throws(Of xErrorLoggingDataAdapter.xUsersForeignKeyNotFoundException)(Sub() Factory.GetxErrorLoggingDataAdapter().Update(log))
        Assert.Equal(0, Factory.GetxUsersDataAdapter().GetRecordCount())
        Assert.Equal(0, Factory.GetxErrorLoggingDataAdapter().GetRecordCount())
    End Sub

    <Fact>
    Public Sub UpdateWithoutADataSetIsRefused()
        ' A Nothing dataset is refused with ArgumentException.
        Assert.Throws(Of ArgumentException)(Sub() Factory.GetxUsersDataAdapter().Update(Nothing))
    End Sub


    <Fact>
    Public Sub LicencePagesWithNoOrderFollowTheKey()
        Dim licenses As New xLicensesDataSet
        ' SITE is saved before SEATS, the reverse of the main test, so save order and key order
        ' differ.
        AddRow(licenses.xLicenses, "LicenseKey", "SITE", "LicenseValue", "North")
        AddRow(licenses.xLicenses, "LicenseKey", "SEATS", "LicenseValue", "5")
        Factory.GetxLicensesDataAdapter().Update(licenses)
        Dim first As New vwLicensesDataSet, second As New vwLicensesDataSet
        ' Offset 0 comes back as SEATS and offset 1 as SITE, so with no order given, pages follow
        ' the key text rather than save order.
        Factory.GetvwLicensesDataAdapter().FillPage(first, "", "", 0, 1)
        Factory.GetvwLicensesDataAdapter().FillPage(second, "", "", 1, 1)
        Assert.Equal(Of Object)("SEATS", first.xLicenses.Rows.Cast(Of DataRow).Single()("LicenseKey"))
        Assert.Equal(Of Object)("SITE", second.xLicenses.Rows.Cast(Of DataRow).Single()("LicenseKey"))
    End Sub

End Class
