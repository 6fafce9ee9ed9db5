''' <summary>
''' Builds one connected set of company types, companies, salutations, departments, contacts,
''' attachment types, attachments, users and user links, then reads them back through every table
''' adapter, view adapter and reader, changes them, and deletes them. Keys returned by the base Save
''' helper are passed on as foreign keys and filter values. A few datasets are kept so that later
''' updates and deletes act on the very rows first saved. The remaining tests check missing keys,
''' concurrent changes, deletes of referenced rows, missing foreign keys and Update(Nothing).
''' ChangeAfterAnother and DeleteReferencedContact each carry one of these scenarios for several
''' adapters in turn.
''' </summary>
Public Class ContactTests
    Inherits TestDatabase

    ''' <summary>One column of every row, joined by commas.</summary>
    Private Shared Function Col(ByVal ds As DataSet, ByVal name As String) As String
        ' Only the first table is read, and each value goes through ToString before the values are
        ' joined with commas. For example, rows Acme and Best give "Acme,Best".
        Return String.Join(",", ds.Tables(0).Rows.Cast(Of DataRow).Select(Function(r) r(name).ToString()))
    End Function

    Private Shared Function Col(ByVal reader As IDataReader, ByVal i As Integer) As String
        ' ReadAll consumes the reader, and the column is chosen by its ordinal position in the
        ' reader.
        Return String.Join(",", ReadAll(reader).Select(Function(r) r(i).ToString()))
    End Function

    ''' <summary>
    ''' Each company is saved active and shown, and the value Save returns is used afterwards as
    ''' that company's CompanyID. The caller's dataset keeps the saved row for later edits.
    ''' </summary>
    Private Function SaveCompany(ByVal ds As xCompaniesDataSet, ByVal typeID As Long, ByVal name As String, ByVal code As String) As Long
        Return Save(Factory.GetxCompaniesDataAdapter(), ds, "CompanyTypeID", typeID, "CompanyIsActive", True, "CompanyName", name, "CompanyCode", code, "CompanyShow", True)
    End Function

    ''' <summary>
    ''' The contact is saved active. The three key arguments pass straight into SalutationID,
    ''' CompanyID and DepartmentID, so callers can pass 0 when the other rows do not matter.
    ''' </summary>
    Private Function SaveContact(ByVal ds As xContactsDataSet, ByVal code As String, ByVal first As String, ByVal last As String, ByVal salutationID As Long, ByVal companyID As Long, ByVal departmentID As Long) As Long
        Return Save(Factory.GetxContactsDataAdapter(), ds, "ContactCode", code, "ContactFirstName", first, "ContactLastName", last, "ContactIsActive", True, "SalutationID", salutationID, "CompanyID", companyID, "DepartmentID", departmentID)
    End Function

    <Fact>
    Public Sub CompaniesContactsAndDepartmentsAreSavedReadThroughEveryViewChangedAndDeleted()
        ' Most saves use a throwaway dataset. Only the sets kept in variables (acmeSet, bestSet,
        ' storesSet, cidSet, annFileSet, uc1Set) are edited or deleted later.
        Dim cust = Save(Factory.GetxCompanyTypesDataAdapter(), New xCompanyTypesDataSet, "CompanyTypeName", "Customer")
        Dim supp = Save(Factory.GetxCompanyTypesDataAdapter(), New xCompanyTypesDataSet, "CompanyTypeName", "Supplier")
        Dim acmeSet As New xCompaniesDataSet, bestSet As New xCompaniesDataSet
        Dim acme = SaveCompany(acmeSet, cust, "Acme", "AC1"), best = SaveCompany(bestSet, supp, "Best", "BE2")
        Dim mr = Save(Factory.GetxSalutationDataAdapter(), New xSalutationDataSet, "SalutationName", "Mr")
        Dim ms = Save(Factory.GetxSalutationDataAdapter(), New xSalutationDataSet, "SalutationName", "Ms")
        Dim sales = Save(Factory.GetxDepartmentDataAdapter(), New xDepartmentDataSet, "DepartmentName", "Sales", "DepartmentCode", "S1")
        Dim storesSet As New xDepartmentDataSet
        Dim stores = Save(Factory.GetxDepartmentDataAdapter(), storesSet, "DepartmentName", "Stores", "DepartmentCode", "S2")
        Dim cidSet As New xContactsDataSet
        ' Ann is Ms, works at Acme and is in Sales; Bob is Mr, works at Acme and is in Stores; Cid
        ' is Mr, works at Best and is in Sales. Every count below follows from this spread, for
        ' example two Mr contacts, two at Acme and two in Sales.
        Dim ann = SaveContact(New xContactsDataSet, "C1", "Ann", "Lee", ms, acme, sales)
        Dim bob = SaveContact(New xContactsDataSet, "C2", "Bob", "Ray", mr, acme, stores)
        Dim cid = SaveContact(cidSet, "C3", "Cid", "Fox", mr, best, sales)
        Dim photo = Save(Factory.GetxContactAttachmentTypeDataAdapter(), New xContactAttachmentTypeDataSet, "AttachmentTypeDescription", "Photo")
        Dim cv = Save(Factory.GetxContactAttachmentTypeDataAdapter(), New xContactAttachmentTypeDataSet, "AttachmentTypeDescription", "CV")
        Dim annFileSet As New xContactAttachmentDataSet
        Dim annFile = Save(Factory.GetxContactAttachmentDataAdapter(), annFileSet, "AttachmentFileName", "ann.png", "AttachmentTypeID", photo, "ContactID", ann)
        Dim bobFile = Save(Factory.GetxContactAttachmentDataAdapter(), New xContactAttachmentDataSet, "AttachmentFileName", "bob.doc", "AttachmentTypeID", cv, "ContactID", bob)
        Dim clerk = Save(Factory.GetxPrivilegesDataAdapter(), New xPrivilegesDataSet, "PrivilegeDescription", "Clerk")
        Dim user1 = Save(Factory.GetxUsersDataAdapter(), New xUsersDataSet, "UserName", "ann", "UserIsActive", True, "ContactID", ann, "PrivilegeID", clerk)
        Dim user2 = Save(Factory.GetxUsersDataAdapter(), New xUsersDataSet, "UserName", "bob", "UserIsActive", True, "ContactID", bob, "PrivilegeID", clerk)
        Dim uc1Set As New iUserContactDataSet
        ' Only UserID is set here. The asserts below expect ContactID to read back as ann and bob,
        ' the contacts of user1 and user2.
        Dim uc1 = Save(Factory.GetiUserContactDataAdapter(), uc1Set, "UserID", user1)
        Dim uc2 = Save(Factory.GetiUserContactDataAdapter(), New iUserContactDataSet, "UserID", user2)

        ' companies and company types
        Dim ca = Factory.GetxCompaniesDataAdapter()
        Assert.Equal(2, ca.GetRecordCount())
        Assert.Equal(1, ca.GetRecordCountByCompanyTypeID(supp))
        ' Fill returns the companies in the order they were saved.
        Dim co As New xCompaniesDataSet : ca.Fill(co) : Assert.Equal("Acme,Best", Col(co, "CompanyName"))
        ' Start 1 with count 1 returns the second company.
        co = New xCompaniesDataSet : ca.FillPage(co, 1, 1) : Assert.Equal("Best", Col(co, "CompanyName"))
        co = New xCompaniesDataSet : ca.FillByCompanyTypeID(co, cust) : Assert.Equal("Acme", Col(co, "CompanyName"))
        co = New xCompaniesDataSet : ca.FillPageByCompanyTypeID(co, supp, 0, 5) : Assert.Equal("BE2", Col(co, "CompanyCode"))
        ' The Long key is compared through its text form, because Col returns strings.
        co = New xCompaniesDataSet : Assert.True(ca.FillByCompanyID(co, best)) : Assert.Equal(supp.ToString(), Col(co, "CompanyTypeID"))
        Dim cta = Factory.GetxCompanyTypesDataAdapter()
        Assert.Equal(2, cta.GetRecordCount())
        Dim ct As New xCompanyTypesDataSet : cta.Fill(ct) : Assert.Equal("Customer,Supplier", Col(ct, "CompanyTypeName"))
        ct = New xCompanyTypesDataSet : cta.FillPage(ct, 1, 1) : Assert.Equal("Supplier", Col(ct, "CompanyTypeName"))
        ct = New xCompanyTypesDataSet : Assert.True(cta.FillByCompanyTypeID(ct, cust)) : Assert.Equal("Customer", Col(ct, "CompanyTypeName"))
        Dim vco = Factory.GetvwCompaniesDataAdapter()
        Assert.Equal(2, vco.GetRecordCount("", "", "", True, True))
        ' "AC" is part of Acme's code, "cm" lies inside its name and "Cust" starts its type. Only
        ' Acme meets all three.
        Dim vc As New vwCompaniesDataSet : vco.Fill(vc, "AC", "cm", "Cust", True, True) : Assert.Equal("Acme", Col(vc, "CompanyName"))
        vc = New vwCompaniesDataSet : vco.FillPage(vc, "", "", "", True, True, 1, 1) : Assert.Equal("Supplier", Col(vc, "CompanyTypeName"))
        Dim vcc = Factory.GetvwCompanyByCodeDataAdapter()
        Assert.Equal(1, vcc.GetRecordCount("BE2"))
        Dim vcd As New vwCompanyByCodeDataSet : vcc.Fill(vcd, "BE2") : Assert.Equal("Best", Col(vcd, "CompanyName"))
        ' Start 0 with count 1 keeps the single company coded AC1.
        vcd = New vwCompanyByCodeDataSet : vcc.FillPage(vcd, "AC1", 0, 1) : Assert.Equal(acme.ToString(), Col(vcd, "CompanyID"))
        Dim vcn = Factory.GetvwCompanyByCompanyNameDataAdapter()
        Assert.Equal(1, vcn.GetRecordCount("Best"))
        Dim vnd As New vwCompanyByCompanyNameDataSet : vcn.Fill(vnd, "Best") : Assert.Equal(best.ToString(), Col(vnd, "CompanyID"))
        vnd = New vwCompanyByCompanyNameDataSet : vcn.FillPage(vnd, "Acme", 0, 1) : Assert.Equal(acme.ToString(), Col(vnd, "CompanyID"))
        Assert.Equal("Acme", Col(New vwCompanyByCompanyNameDataReader().Open("Acme"), 2))
        Dim vnt = Factory.GetvwCompanyByCompanyNameCompanyTypeDataAdapter()
        ' Acme is a Customer, so the combination of Acme and Supplier matches nothing.
        Assert.Equal(0, vnt.GetRecordCount("Acme", "Supplier"))
        Dim vntd As New vwCompanyByCompanyNameCompanyTypeDataSet : vnt.Fill(vntd, "Acme", "Customer") : Assert.Equal(acme.ToString(), Col(vntd, "CompanyID"))
        vntd = New vwCompanyByCompanyNameCompanyTypeDataSet : vnt.FillPage(vntd, "Best", "Supplier", 0, 1) : Assert.Equal(best.ToString(), Col(vntd, "CompanyID"))
        ' In this reader, column 3 holds the company type name.
        Assert.Equal("Supplier", Col(New vwCompanyByCompanyNameCompanyTypeDataReader().Open("Best", "Supplier"), 3))
        Dim vbt = Factory.GetvwCompanyByCompanyTypeDataSetDataAdapter()
        ' Only Best has a type starting with "Supp".
        Assert.Equal(1, vbt.GetRecordCount("Supp"))
        Dim vbtd As New vwCompanyByCompanyTypeDataSetDataSet : vbt.Fill(vbtd, "Cust") : Assert.Equal("Acme", Col(vbtd, "CompanyName"))
        vbtd = New vwCompanyByCompanyTypeDataSetDataSet : vbt.FillPage(vbtd, "", 1, 1) : Assert.Equal("Best", Col(vbtd, "CompanyName"))
        Assert.Equal(best.ToString(), Col(New vwCompanyByCompanyTypeDataSetDataReader().Open("Supp"), 0))
        Dim vcu = Factory.GetvwCustomerCompanyIDByCustomerNameDataAdapter()
        ' Best is a Supplier yet counts 1 here, so, as exercised, this view filters by company
        ' name alone.
        Assert.Equal(1, vcu.GetRecordCount("Best"))
        Dim vcud As New vwCustomerCompanyIDByCustomerNameDataSet : vcu.Fill(vcud, "Acme") : Assert.Equal(acme.ToString(), Col(vcud, "CompanyID"))
        vcud = New vwCustomerCompanyIDByCustomerNameDataSet : vcu.FillPage(vcud, "Best", 0, 1) : Assert.Equal(best.ToString(), Col(vcud, "CompanyID"))
        Assert.Equal(best.ToString(), Col(New vwCustomerCompanyIDByCustomerNameDataReader().Open("Best"), 0))
        Dim vtn = Factory.GetvwCompanyTypeByNameDataAdapter()
        Assert.Equal(1, vtn.GetRecordCount("Supplier"))
        Dim vtnd As New vwCompanyTypeByNameDataSet : vtn.Fill(vtnd, "Supplier") : Assert.Equal(supp.ToString(), Col(vtnd, "CompanyTypeID"))
        vtnd = New vwCompanyTypeByNameDataSet : vtn.FillPage(vtnd, "Customer", 0, 1) : Assert.Equal(cust.ToString(), Col(vtnd, "CompanyTypeID"))
        Dim vct = Factory.GetvwCompanyTypesDataAdapter()
        Assert.Equal(2, vct.GetRecordCount())
        ' The two types come back in save order, Customer then Supplier.
        Dim vctd As New vwCompanyTypesDataSet : vct.Fill(vctd) : Assert.Equal("Customer,Supplier", Col(vctd, "CompanyTypeName"))
        vctd = New vwCompanyTypesDataSet : vct.FillPage(vctd, 1, 1) : Assert.Equal("Supplier", Col(vctd, "CompanyTypeName"))

        ' salutations and departments
        Dim sa = Factory.GetxSalutationDataAdapter()
        Assert.Equal(2, sa.GetRecordCount())
        ' The salutations read back in the order they were saved, Mr then Ms.
        Dim sal As New xSalutationDataSet : sa.Fill(sal) : Assert.Equal("Mr,Ms", Col(sal, "SalutationName"))
        sal = New xSalutationDataSet : sa.FillPage(sal, 1, 1) : Assert.Equal("Ms", Col(sal, "SalutationName"))
        sal = New xSalutationDataSet : Assert.True(sa.FillBySalutationID(sal, mr)) : Assert.Equal("Mr", Col(sal, "SalutationName"))
        Dim vs = Factory.GetvwSaluteDataAdapter()
        Assert.Equal(2, vs.GetRecordCount())
        Dim vsd As New vwSaluteDataSet : vs.Fill(vsd) : Assert.Equal("Mr,Ms", Col(vsd, "SalutationName"))
        vsd = New vwSaluteDataSet : vs.FillPage(vsd, 1, 1) : Assert.Equal("Ms", Col(vsd, "SalutationName"))
        Dim vsn = Factory.GetvwSaluteByNameDataAdapter()
        Assert.Equal(1, vsn.GetRecordCount("Ms"))
        Dim vsnd As New vwSaluteByNameDataSet : vsn.Fill(vsnd, "Ms") : Assert.Equal(ms.ToString(), Col(vsnd, "SalutationID"))
        vsnd = New vwSaluteByNameDataSet : vsn.FillPage(vsnd, "Mr", 0, 1) : Assert.Equal(mr.ToString(), Col(vsnd, "SalutationID"))
        Dim da = Factory.GetxDepartmentDataAdapter()
        Assert.Equal(2, da.GetRecordCount())
        Dim dep As New xDepartmentDataSet : da.Fill(dep) : Assert.Equal("Sales,Stores", Col(dep, "DepartmentName"))
        dep = New xDepartmentDataSet : da.FillPage(dep, 1, 1) : Assert.Equal("S2", Col(dep, "DepartmentCode"))
        ' FillByDepartmentID returns True when the key is found, and the dataset then holds only
        ' Sales.
        dep = New xDepartmentDataSet : Assert.True(da.FillByDepartmentID(dep, sales)) : Assert.Equal("S1", Col(dep, "DepartmentCode"))
        Dim vd = Factory.GetvwDepartmentDataAdapter()
        Assert.Equal(2, vd.GetRecordCount())
        Dim vdd As New vwDepartmentDataSet : vd.Fill(vdd) : Assert.Equal("Sales,Stores", Col(vdd, "DepartmentName"))
        vdd = New vwDepartmentDataSet : vd.FillPage(vdd, 1, 1) : Assert.Equal("Stores", Col(vdd, "DepartmentName"))
        Dim vdn = Factory.GetvwDepartmentByNameDataAdapter()
        Assert.Equal(1, vdn.GetRecordCount("Stores"))
        Dim vdnd As New vwDepartmentByNameDataSet : vdn.Fill(vdnd, "Stores") : Assert.Equal(stores.ToString(), Col(vdnd, "DepartmentID"))
        vdnd = New vwDepartmentByNameDataSet : vdn.FillPage(vdnd, "Sales", 0, 1) : Assert.Equal(sales.ToString(), Col(vdnd, "DepartmentID"))
        Assert.Equal(stores.ToString(), Col(New vwDepartmentByNameDataReader().Open("Stores"), 0))

        ' contacts
        Dim xa = Factory.GetxContactsDataAdapter()
        Assert.Equal(3, xa.GetRecordCount())
        ' Bob and Cid are Mr, Ann and Bob are at Acme, and Ann and Cid are in Sales, so each count
        ' is 2.
        Assert.Equal(2, xa.GetRecordCountBySalutationID(mr))
        Assert.Equal(2, xa.GetRecordCountByCompanyID(acme))
        Assert.Equal(2, xa.GetRecordCountByDepartmentID(sales))
        Dim xc As New xContactsDataSet : xa.Fill(xc) : Assert.Equal("Ann,Bob,Cid", Col(xc, "ContactFirstName"))
        xc = New xContactsDataSet : xa.FillPage(xc, 1, 1) : Assert.Equal("Bob", Col(xc, "ContactFirstName"))
        xc = New xContactsDataSet : xa.FillBySalutationID(xc, ms) : Assert.Equal("Ann", Col(xc, "ContactFirstName"))
        ' The Mr contacts are Bob and Cid, so start 1 with count 1 returns Cid.
        xc = New xContactsDataSet : xa.FillPageBySalutationID(xc, mr, 1, 1) : Assert.Equal("Cid", Col(xc, "ContactFirstName"))
        xc = New xContactsDataSet : xa.FillByCompanyID(xc, best) : Assert.Equal("Fox", Col(xc, "ContactLastName"))
        xc = New xContactsDataSet : xa.FillPageByCompanyID(xc, acme, 0, 1) : Assert.Equal("Ann", Col(xc, "ContactFirstName"))
        xc = New xContactsDataSet : xa.FillByDepartmentID(xc, stores) : Assert.Equal("Bob", Col(xc, "ContactFirstName"))
        ' The Sales contacts are Ann and Cid, so start 1 with count 5 leaves only Cid.
        xc = New xContactsDataSet : xa.FillPageByDepartmentID(xc, sales, 1, 5) : Assert.Equal("Cid", Col(xc, "ContactFirstName"))
        xc = New xContactsDataSet : Assert.True(xa.FillByContactID(xc, bob)) : Assert.Equal("C2", Col(xc, "ContactCode"))
        Dim vci = Factory.GetvwCompanyInfoContactsDataAdapter()
        ' This view takes an Integer company key. CInt narrows the Long and throws
        ' OverflowException if the key is beyond Integer range.
        Assert.Equal(2, vci.GetRecordCount(CInt(acme), True))
        Dim vcid As New vwCompanyInfoContactsDataSet : vci.Fill(vcid, CInt(acme), True) : Assert.Equal("Ann,Bob", Col(vcid, "ContactFirstName"))
        ' The Acme contacts are Ann Lee and Bob Ray, so the second row's last name is Ray.
        vcid = New vwCompanyInfoContactsDataSet : vci.FillPage(vcid, CInt(acme), True, 1, 1) : Assert.Equal("Ray", Col(vcid, "ContactLastName"))
        Dim vbc = Factory.GetvwContactByCompanyTypeDataAdapter()
        ' Ann and Bob both work at Acme, a Customer. The single Supplier contact, Cid, brings back
        ' Best on the next line.
        Assert.Equal(2, vbc.GetRecordCount("Customer"))
        Dim vbcd As New vwContactByCompanyTypeDataSet : vbc.Fill(vbcd, "Supplier") : Assert.Equal("Best", Col(vbcd, "CompanyName"))
        vbcd = New vwContactByCompanyTypeDataSet : vbc.FillPage(vbcd, "Customer", 1, 1) : Assert.Equal("Bob", Col(vbcd, "ContactFirstName"))
        Dim vid = Factory.GetvwContactByContactIDDataAdapter()
        Assert.Equal(1, vid.GetRecordCount(cid))
        Dim vidd As New vwContactByContactIDDataSet : vid.Fill(vidd, cid) : Assert.Equal(best.ToString(), Col(vidd, "CompanyID"))
        ' Ann is in Sales, so her row carries the Sales key.
        vidd = New vwContactByContactIDDataSet : vid.FillPage(vidd, ann, 0, 1) : Assert.Equal(sales.ToString(), Col(vidd, "DepartmentID"))
        Dim vx = Factory.GetvwContactsDataAdapter()
        ' Both Acme contacts have codes starting with C, so the count is 2.
        Assert.Equal(2, vx.GetRecordCount("C", "", "", CInt(acme)))
        ' Among the Acme contacts, only Bob's row matches "o".
        Dim vxd As New vwContactsDataSet : vx.Fill(vxd, "", "o", "", CInt(acme)) : Assert.Equal("Bob", Col(vxd, "ContactFirstName"))
        vxd = New vwContactsDataSet : vx.FillPage(vxd, "C", "", "", CInt(acme), 1, 1) : Assert.Equal("C2", Col(vxd, "ContactCode"))
        Dim vxc = Factory.GetvwContactsByCompanyIDDataAdapter()
        ' Among Acme's contacts, only Ann Lee matches "Le".
        Assert.Equal(1, vxc.GetRecordCount(acme, "", "Le"))
        ' Cid is Best's only contact, and "Ci" matches him.
        Dim vxcd As New vwContactsByCompanyIDDataSet : vxc.Fill(vxcd, best, "Ci", "") : Assert.Equal(cid.ToString(), Col(vxcd, "ContactID"))
        vxcd = New vwContactsByCompanyIDDataSet : vxc.FillPage(vxcd, acme, "", "", 1, 1) : Assert.Equal("Bob", Col(vxcd, "ContactFirstName"))
        Dim vcc2 = Factory.GetvwCustomerContactsDataAdapter()
        ' Ann and Bob work at Acme, whose type starts with "Cust", so the count is 2.
        Assert.Equal(2, vcc2.GetRecordCount("", "", "Acme", "Cust"))
        ' Cid Fox's company is a Supplier, so this view returns rows whatever the company type.
        Dim vccd As New vwCustomerContactsDataSet : vcc2.Fill(vccd, "", "Fox", "", "") : Assert.Equal("Supplier", Col(vccd, "CompanyTypeName"))
        ' With all three contacts matching, start 2 leaves only the third, Cid.
        vccd = New vwCustomerContactsDataSet : vcc2.FillPage(vccd, "", "", "", "", 2, 5) : Assert.Equal("Cid", Col(vccd, "ContactFirstName"))

        ' attachments and user contacts
        Dim aa = Factory.GetxContactAttachmentDataAdapter()
        Assert.Equal(2, aa.GetRecordCount())
        ' Ann has one attachment, and bob.doc is the only CV.
        Assert.Equal(1, aa.GetRecordCountByContactID(ann))
        Assert.Equal(1, aa.GetRecordCountByAttachmentTypeID(cv))
        ' The attachments come back in save order.
        Dim at As New xContactAttachmentDataSet : aa.Fill(at) : Assert.Equal("ann.png,bob.doc", Col(at, "AttachmentFileName"))
        at = New xContactAttachmentDataSet : aa.FillPage(at, 1, 1) : Assert.Equal("bob.doc", Col(at, "AttachmentFileName"))
        at = New xContactAttachmentDataSet : aa.FillByContactID(at, bob) : Assert.Equal("bob.doc", Col(at, "AttachmentFileName"))
        at = New xContactAttachmentDataSet : aa.FillPageByContactID(at, ann, 0, 1) : Assert.Equal("ann.png", Col(at, "AttachmentFileName"))
        at = New xContactAttachmentDataSet : aa.FillByAttachmentTypeID(at, photo) : Assert.Equal(ann.ToString(), Col(at, "ContactID"))
        at = New xContactAttachmentDataSet : aa.FillPageByAttachmentTypeID(at, cv, 0, 1) : Assert.Equal(bob.ToString(), Col(at, "ContactID"))
        ' FillByAttachmentID returns True for bob.doc's key, and the row carries the CV type.
        at = New xContactAttachmentDataSet : Assert.True(aa.FillByAttachmentID(at, bobFile)) : Assert.Equal(cv.ToString(), Col(at, "AttachmentTypeID"))
        ' In this reader, column 1 is the file name.
        Assert.Equal("ann.png,bob.doc", Col(New xContactAttachmentDataReader().Open(), 1))
        Assert.Equal("bob.doc", Col(New xContactAttachmentDataReader().OpenByAttachmentID(bobFile), 1))
        Assert.Equal("ann.png", Col(New xContactAttachmentDataReader().OpenByContactID(ann), 1))
        Assert.Equal("bob.doc", Col(New xContactAttachmentDataReader().OpenByAttachmentTypeID(cv), 1))
        Dim ata = Factory.GetxContactAttachmentTypeDataAdapter()
        Assert.Equal(2, ata.GetRecordCount())
        ' The types come back in save order, Photo then CV, not sorted by name.
        Dim att As New xContactAttachmentTypeDataSet : ata.Fill(att) : Assert.Equal("Photo,CV", Col(att, "AttachmentTypeDescription"))
        att = New xContactAttachmentTypeDataSet : ata.FillPage(att, 1, 1) : Assert.Equal("CV", Col(att, "AttachmentTypeDescription"))
        att = New xContactAttachmentTypeDataSet : Assert.True(ata.FillByAttachmentTypeID(att, photo)) : Assert.Equal("Photo", Col(att, "AttachmentTypeDescription"))
        Dim ua = Factory.GetiUserContactDataAdapter()
        Assert.Equal(2, ua.GetRecordCount())
        Assert.Equal(1, ua.GetRecordCountByUserID(user2))
        ' The & operator turns the Long keys into their digits, to match the comma-joined
        ' ContactID column.
        Dim uc As New iUserContactDataSet : ua.Fill(uc) : Assert.Equal(ann & "," & bob, Col(uc, "ContactID"))
        ' Start 1 with count 1 returns the second link, uc2.
        uc = New iUserContactDataSet : ua.FillPage(uc, 1, 1) : Assert.Equal(uc2.ToString(), Col(uc, "UserContactID"))
        uc = New iUserContactDataSet : ua.FillByUserID(uc, user2) : Assert.Equal(bob.ToString(), Col(uc, "ContactID"))
        uc = New iUserContactDataSet : ua.FillPageByUserID(uc, user1, 0, 1) : Assert.Equal(uc1.ToString(), Col(uc, "UserContactID"))
        ' Fill with a key returns the single link uc2, which belongs to user2.
        uc = New iUserContactDataSet : ua.Fill(uc, uc2) : Assert.Equal(user2.ToString(), Col(uc, "UserID"))
        ' In this reader, column 2 is ContactID.
        Assert.Equal(ann & "," & bob, Col(New iUserContactDataReader().Open(), 2))
        Assert.Equal(ann.ToString(), Col(New iUserContactDataReader().OpenByUserContactID(uc1), 2))
        Assert.Equal(uc2.ToString(), Col(New iUserContactDataReader().OpenByUserID(user2), 0))

        ' change and delete
        acmeSet.xCompanies(0)("CompanyName") = "Acme Ltd"
        ' acmeSet still holds the row first saved, so Update changes that company in place, and
        ' the reader finds the same key under the new name.
        ca.Update(acmeSet)
        Assert.Equal(acme.ToString(), Col(New vwCompanyByCompanyNameDataReader().Open("Acme Ltd"), 0))
        cidSet.xContacts(0)("CompanyID") = acme
        ' Cid moves from Best to Acme, so the Acme contacts view count rises from 2 to 3.
        xa.Update(cidSet)
        Assert.Equal(3, vci.GetRecordCount(CInt(acme), True))
        ' The delete goes through the same dataset that was just updated. Cid has no attachments
        ' or users, so nothing refers to him.
        cidSet.xContacts(0).Delete() : xa.Update(cidSet)
        Assert.Equal(2, xa.GetRecordCount())
        ' Best lost its only contact when Cid moved to Acme, so deleting it succeeds and one
        ' company remains.
        bestSet.xCompanies(0).Delete() : ca.Update(bestSet)
        Assert.Equal(1, ca.GetRecordCount())
        storesSet.xDepartment(0)("DepartmentName") = "Store room"
        ' The renamed department keeps its key, which the by-name reader now finds under "Store
        ' room".
        da.Update(storesSet)
        Assert.Equal(stores.ToString(), Col(New vwDepartmentByNameDataReader().Open("Store room"), 0))
        storesSet.xDepartment(0).Delete() : da.Update(storesSet)
        Assert.Equal(1, vd.GetRecordCount())
        ' The attachment dataset is reached untyped, through Tables(0).Rows(0).
        annFileSet.Tables(0).Rows(0)("AttachmentFileName") = "ann.jpg"
        aa.Update(annFileSet)
        Assert.Equal("ann.jpg", Col(New xContactAttachmentDataReader().OpenByContactID(ann), 1))
        ' Ann's only attachment goes first. bob.doc is then the only CV row, so each delete
        ' reports 1.
        Assert.Equal(1, New xContactAttachmentDataReader().DeleteByContactID(ann))
        Assert.Equal(1, New xContactAttachmentDataReader().DeleteByAttachmentTypeID(cv))
        uc1Set.iUserContact(0)("UserID") = user2
        ' Moving link uc1 to user2 gives user2 two links.
        ua.Update(uc1Set)
        Assert.Equal(2, ua.GetRecordCountByUserID(user2))
        uc1Set.iUserContact(0).Delete() : ua.Update(uc1Set)
        ' uc1 was just deleted through its dataset, so only uc2 is left for user2, and the table
        ' ends empty.
        Assert.Equal(1, New iUserContactDataReader().DeleteByUserID(user2))
        Assert.Equal(0, ua.GetRecordCount())
    End Sub

    ''' <summary>Someone else reads the row, changes the column and saves; then the first copy, changed too, is saved.</summary>
    Private Shared Sub ChangeAfterAnother(ByVal adapter As Object, ByVal mine As DataSet, ByVal column As String, ByVal value As Object)
        ' The adapter is typed Object, so Fill and Update are late-bound calls. A fresh dataset of
        ' the caller's own type is filled by the key in the first column of the first row, so
        ' column 0 must be the key. "theirs" is changed and saved first. Saving "mine" afterwards
        ' must fail, because the stored row no longer matches what "mine" read, even though both
        ' set the same value.
        Dim theirs = CType(Activator.CreateInstance(mine.GetType()), DataSet)
        adapter.Fill(theirs, CLng(mine.Tables(0).Rows(0)(0)))
        theirs.Tables(0).Rows(0)(column) = value
        adapter.Update(theirs)
        mine.Tables(0).Rows(0)(column) = value
        adapter.Update(mine)
    End Sub

    ''' <summary>Saves a contact that one row of another table refers to (with the row's other values), then deletes the contact.</summary>
    Private Sub DeleteReferencedContact(ByVal referrer As Object, ByVal referrerSet As DataSet, ByVal column As String, ByVal ParamArray others() As Object)
        Dim contact As New xContactsDataSet
        ' The array elements are evaluated before Save runs, so the contact is saved first and its
        ' key becomes the referring column's value, followed by the other name/value pairs. The
        ' contact's salutation, company and department keys are 0. Deleting the contact then has
        ' to raise the referring table's invalid-delete exception.
        Save(referrer, referrerSet, New Object() {column, SaveContact(contact, "C1", "Ann", "Lee", 0, 0, 0)}.Concat(others).ToArray())
        contact.xContacts(0).Delete()
        Factory.GetxContactsDataAdapter().Update(contact)
    End Sub

    <Fact>
    Public Sub FillByAMissingKeyThrowsNotFound()
        ' Key 99 is never saved, so each adapter's Fill by key throws that adapter's not-found
        ' exception.
        Assert.Throws(Of xCompaniesDataAdapter.xCompaniesNotFoundException)(Sub() Factory.GetxCompaniesDataAdapter().Fill(New xCompaniesDataSet, 99))
        Assert.Throws(Of xCompanyTypesDataAdapter.xCompanyTypesNotFoundException)(Sub() Factory.GetxCompanyTypesDataAdapter().Fill(New xCompanyTypesDataSet, 99))
        Assert.Throws(Of xContactsDataAdapter.xContactsNotFoundException)(Sub() Factory.GetxContactsDataAdapter().Fill(New xContactsDataSet, 99))
        Assert.Throws(Of xContactAttachmentDataAdapter.xContactAttachmentNotFoundException)(Sub() Factory.GetxContactAttachmentDataAdapter().Fill(New xContactAttachmentDataSet, 99))
        Assert.Throws(Of xContactAttachmentTypeDataAdapter.xContactAttachmentTypeNotFoundException)(Sub() Factory.GetxContactAttachmentTypeDataAdapter().Fill(New xContactAttachmentTypeDataSet, 99))
        Assert.Throws(Of xDepartmentDataAdapter.xDepartmentNotFoundException)(Sub() Factory.GetxDepartmentDataAdapter().Fill(New xDepartmentDataSet, 99))
        Assert.Throws(Of xSalutationDataAdapter.xSalutationNotFoundException)(Sub() Factory.GetxSalutationDataAdapter().Fill(New xSalutationDataSet, 99))
        Assert.Throws(Of iUserContactDataAdapter.iUserContactNotFoundException)(Sub() Factory.GetiUserContactDataAdapter().Fill(New iUserContactDataSet, 99))
    End Sub

    <Fact>
    Public Sub ARowChangedByAnotherSinceItWasReadIsNotOverwritten()
        Dim types As New xCompanyTypesDataSet, companies As New xCompaniesDataSet, contacts As New xContactsDataSet
        Dim typeID = Save(Factory.GetxCompanyTypesDataAdapter(), types, "CompanyTypeName", "Customer")
        ' The company is saved inside the contact's argument list, so its key becomes the
        ' contact's CompanyID.
        Dim contactID = SaveContact(contacts, "C1", "Ann", "Lee", 0, SaveCompany(companies, typeID, "Acme", "AC1"), 0)
        Dim files As New xContactAttachmentDataSet, fileTypes As New xContactAttachmentTypeDataSet, departments As New xDepartmentDataSet, salutations As New xSalutationDataSet, links As New iUserContactDataSet
        Save(Factory.GetxContactAttachmentDataAdapter(), files, "AttachmentFileName", "ann.png", "ContactID", contactID)
        Save(Factory.GetxContactAttachmentTypeDataAdapter(), fileTypes, "AttachmentTypeDescription", "Photo")
        Save(Factory.GetxDepartmentDataAdapter(), departments, "DepartmentName", "Sales")
        Save(Factory.GetxSalutationDataAdapter(), salutations, "SalutationName", "Ms")
        Dim clerk = Save(Factory.GetxPrivilegesDataAdapter(), New xPrivilegesDataSet, "PrivilegeDescription", "Clerk")
        ' Both users point at the same contact, so the last check below can move the link from
        ' user1 to user2.
        Dim user1 = Save(Factory.GetxUsersDataAdapter(), New xUsersDataSet, "UserName", "ann", "ContactID", contactID, "PrivilegeID", clerk)
        Dim user2 = Save(Factory.GetxUsersDataAdapter(), New xUsersDataSet, "UserName", "bob", "ContactID", contactID, "PrivilegeID", clerk)
        Save(Factory.GetiUserContactDataAdapter(), links, "UserID", user1)
        ' Each call saves the changed row as "theirs" first. The exception comes from the second
        ' save of the stale copy.
        Assert.Throws(Of xCompanyTypesDataAdapter.xCompanyTypesDataChangedException)(Sub() ChangeAfterAnother(Factory.GetxCompanyTypesDataAdapter(), types, "CompanyTypeName", "Client"))
        Assert.Throws(Of xCompaniesDataAdapter.xCompaniesDataChangedException)(Sub() ChangeAfterAnother(Factory.GetxCompaniesDataAdapter(), companies, "CompanyName", "Acme Ltd"))
        Assert.Throws(Of xContactsDataAdapter.xContactsDataChangedException)(Sub() ChangeAfterAnother(Factory.GetxContactsDataAdapter(), contacts, "ContactLastName", "Ray"))
        Assert.Throws(Of xContactAttachmentDataAdapter.xContactAttachmentDataChangedException)(Sub() ChangeAfterAnother(Factory.GetxContactAttachmentDataAdapter(), files, "AttachmentFileName", "ann.jpg"))
        Assert.Throws(Of xContactAttachmentTypeDataAdapter.xContactAttachmentTypeDataChangedException)(Sub() ChangeAfterAnother(Factory.GetxContactAttachmentTypeDataAdapter(), fileTypes, "AttachmentTypeDescription", "Picture"))
        Assert.Throws(Of xDepartmentDataAdapter.xDepartmentDataChangedException)(Sub() ChangeAfterAnother(Factory.GetxDepartmentDataAdapter(), departments, "DepartmentName", "Sales team"))
        Assert.Throws(Of xSalutationDataAdapter.xSalutationDataChangedException)(Sub() ChangeAfterAnother(Factory.GetxSalutationDataAdapter(), salutations, "SalutationName", "Mrs"))
        Assert.Throws(Of iUserContactDataAdapter.iUserContactDataChangedException)(Sub() ChangeAfterAnother(Factory.GetiUserContactDataAdapter(), links, "UserID", user2))
        Dim stored As New xContactsDataSet
        Factory.GetxContactsDataAdapter().Fill(stored)
        ' The table holds this test's single contact, and its stored last name is "Ray" from the
        ' first save. The stale save of the same row left the stored value as it was.
        Assert.Equal("Ray", Col(stored, "ContactLastName"))
    End Sub

    <Fact>
    Public Sub DeletingACompanyOrContactThatOthersStillUseThrowsInvalidDelete()
        Dim typeID = Save(Factory.GetxCompanyTypesDataAdapter(), New xCompanyTypesDataSet, "CompanyTypeName", "Customer")
        Dim supplier As New xCompaniesDataSet, customer As New xCompaniesDataSet
        ' The supplier company is referred to by a purchase order and the customer company by a
        ' sale order. Each delete below is therefore refused with the referring table's exception.
        Dim order = Save(Factory.GetiPurchaseOrderDataAdapter(), New iPurchaseOrderDataSet, "PurchaseOrderNo", "PO1", "iSupplierCompanyID", SaveCompany(supplier, typeID, "Best", "BE2"))
        Save(Factory.GetiSaleOrderDataAdapter(), New iSaleOrderDataSet, "SaleOrderNo", "SO1", "iCustomerCompanyID", SaveCompany(customer, typeID, "Acme", "AC1"))
        supplier.xCompanies(0).Delete()
        Assert.Throws(Of xCompaniesDataAdapter.iPurchaseOrderInvalidDeleteException)(Sub() Factory.GetxCompaniesDataAdapter().Update(supplier))
        customer.xCompanies(0).Delete()
        Assert.Throws(Of xCompaniesDataAdapter.iSaleOrderInvalidDeleteException)(Sub() Factory.GetxCompaniesDataAdapter().Update(customer))
        ' Both refused deletes left their companies stored.
        Assert.Equal(2, Factory.GetxCompaniesDataAdapter().GetRecordCount())
        ' jobs is kept so that the check-out row below can read the JobID of the job saved in the
        ' iJob case.
        Dim item = SaveItem("W1"), jobs As New iJobDataSet
        Dim location = Save(Factory.GetiLocationDataAdapter(), New iLocationDataSet, "LocationName", "A1", "SiteID", Save(Factory.GetiSiteDataAdapter(), New iSiteDataSet, "SiteName", "Main"))
        Dim inventory = Save(Factory.GetiInventoryDataAdapter(), New iInventoryDataSet, "ItemID", item, "LocationID", location)
        ' A goods-received row also needs a purchase order and an item, which come from the order
        ' and item saved above.
        Assert.Throws(Of xContactsDataAdapter.iGoodsReceivedInvalidDeleteException)(Sub() DeleteReferencedContact(Factory.GetiGoodsReceivedDataAdapter(), New iGoodsReceivedDataSet, "iEmployeeContactContactID", "PurchaseOrderID", order, "ItemID", item))
        ' This line must run before the check-out line, because jobs.iJob(0).JobID only exists
        ' once this save has happened.
        Assert.Throws(Of xContactsDataAdapter.iJobInvalidDeleteException)(Sub() DeleteReferencedContact(Factory.GetiJobDataAdapter(), jobs, "iEmployeeContactContactID"))
        ' The check-out row names the item, location and job, and saves a pallet and a lot inline
        ' for their keys.
        Assert.Throws(Of xContactsDataAdapter.iItemCheckOutInvalidDeleteException)(Sub() DeleteReferencedContact(Factory.GetiItemCheckOutDataAdapter(), New iItemCheckOutDataSet, "ContactID", "ItemID", item, "LocationID", location, "JobID", jobs.iJob(0).JobID,
            "PalletID", Save(Factory.GetiPalletDataAdapter(), New iPalletDataSet, "PalletDescription", "P"), "LotID", Save(Factory.GetiLotDataAdapter(), New iLotDataSet, "LotDescription", "L")))
        ' The transaction row needs a transaction type and an inventory tracking row built on the
        ' saved inventory, and both are saved inline.
        Assert.Throws(Of xContactsDataAdapter.iTransactionInvalidDeleteException)(Sub() DeleteReferencedContact(Factory.GetiTransactionDataAdapter(), New iTransactionDataSet, "ContactID",
            "iTransactionTypeID", Save(Factory.GetiTransactionTypeDataAdapter(), New iTransactionTypeDataSet, "iTransactionTypeNo", "T1", "iTransactionTypeDescription", "Move"), "InventoryItemTrackingID", Save(Factory.GetiInventoryItemTrackingDataAdapter(), New iInventoryItemTrackingDataSet, "InventoryID", inventory)))
        Assert.Throws(Of xContactsDataAdapter.xUsersInvalidDeleteException)(Sub() DeleteReferencedContact(Factory.GetxUsersDataAdapter(), New xUsersDataSet, "ContactID", "PrivilegeID", Save(Factory.GetxPrivilegesDataAdapter(), New xPrivilegesDataSet, "PrivilegeDescription", "Clerk")))
        ' Each of the five scenarios saved one contact whose delete was refused, so five contacts
        ' remain.
        Assert.Equal(5, Factory.GetxContactsDataAdapter().GetRecordCount())
    End Sub

    <Fact>
    Public Sub LinkingAMissingUserThrowsForeignKeyNotFound()
        ' No user has key 99, so the link save fails with the users foreign-key exception and no
        ' row is kept.
        Assert.Throws(Of iUserContactDataAdapter.xUsersForeignKeyNotFoundException)(Sub() Save(Factory.GetiUserContactDataAdapter(), New iUserContactDataSet, "UserID", 99L))
        Assert.Equal(0, Factory.GetiUserContactDataAdapter().GetRecordCount())
    End Sub

    <Fact>
    Public Sub UpdateOfNothingThrowsArgumentException()
        ' Every adapter's Update rejects Nothing with ArgumentException.
        Assert.Throws(Of ArgumentException)(Sub() Factory.GetxCompaniesDataAdapter().Update(Nothing))
        Assert.Throws(Of ArgumentException)(Sub() Factory.GetxCompanyTypesDataAdapter().Update(Nothing))
        Assert.Throws(Of ArgumentException)(Sub() Factory.GetxContactsDataAdapter().Update(Nothing))
        Assert.Throws(Of ArgumentException)(Sub() Factory.GetxContactAttachmentDataAdapter().Update(Nothing))
        Assert.Throws(Of ArgumentException)(Sub() Factory.GetxContactAttachmentTypeDataAdapter().Update(Nothing))
        Assert.Throws(Of ArgumentException)(Sub() Factory.GetxDepartmentDataAdapter().Update(Nothing))
        Assert.Throws(Of ArgumentException)(Sub() Factory.GetxSalutationDataAdapter().Update(Nothing))
        Assert.Throws(Of ArgumentException)(Sub() Factory.GetiUserContactDataAdapter().Update(Nothing))
    End Sub

End Class
