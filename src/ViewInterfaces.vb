' Declares the data-access contracts for a set of views, one interface per view, each tied to its
' own typed DataSet. Every interface has the same core: Fill loads a DataSet, FillPage loads a
' window of rows given by startRow and maxRows, GetRecordCount returns an Integer, and a
' read-write Filter string is exposed. Most interfaces also add criteria overloads of Fill and
' FillPage whose arguments match a GetRecordCount overload in type and order. A pager can
' therefore count with one list of criteria and then fill a page with the same list. Exactly three
' interfaces take no criteria and declare a parameterless GetRecordCount.
#Region "Data.Interfaces.vb"

''' <summary>
''' Contract for the licenses view. Its criteria overloads take strKey and strValue as a pair, and
''' GetRecordCount takes the same pair in the same order.
''' </summary>
Public Interface IvwLicensesDataAdapter

    ''' <summary>
    ''' The typed and untyped FillPage overloads differ only in the type of the first parameter. If
    ''' vwLicensesDataSet derives from DataSet, a call through a variable declared as
    ''' vwLicensesDataSet binds here. The same object held in a DataSet variable binds to the
    ''' untyped overload instead. The overload is picked at compile time from the declared variable
    ''' type, not the runtime object, whenever the variable is not Object.
    ''' </summary>
    Function FillPage(dataSet As vwLicensesDataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwLicensesDataSet) As Integer
    ''' <summary>
    ''' The untyped overloads accept any DataSet, so a caller holding only a DataSet reference can
    ''' fill or page without first casting to vwLicensesDataSet.
    ''' </summary>
    Function FillPage(dataSet As DataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As DataSet) As Integer
    ''' <summary>
    ''' strKey and strValue are both String, so swapping them in a positional call still compiles.
    ''' Named arguments (strKey:=, strValue:=) are the only compile-time guard on their order.
    ''' </summary>
    Function GetRecordCount(strKey As String, strValue As String) As Integer
    ''' <summary>
    ''' Criteria always come before startRow and maxRows. A caller sizing a pager from
    ''' GetRecordCount divides by maxRows and rounds up: for example, 45 records with maxRows 20
    ''' give 3 pages.
    ''' </summary>
    Function FillPage(dataSet As vwLicensesDataSet, strKey As String, strValue As String, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwLicensesDataSet, strKey As String, strValue As String) As Integer
    ''' <summary>
    ''' Filter has both Get and Set and is separate from the criteria arguments of Fill and
    ''' FillPage. The interface does not say whether a value set once applies to later calls on the
    ''' same instance.
    ''' </summary>
    Property Filter As String

End Interface

#End Region

#Region "Data.Interfaces.vb"

''' <summary>
''' Item list contract with seven criteria: six adjacent Strings (strItemNo, strCategory, strType,
''' strAltNo, strDescription, strCategoryNo) followed by blnInactive. A positional slip between any
''' two of the Strings compiles without warning, so named arguments are the reliable way to call the
''' three criteria members.
''' </summary>
Public Interface IvwItemDataAdapter

    Function FillPage(dataSet As vwItemDataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwItemDataSet) As Integer
    Function FillPage(dataSet As DataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As DataSet) As Integer
    ''' <summary>
    ''' blnInactive is a plain Boolean, not Nullable(Of Boolean), so every criteria count or fill
    ''' must commit to True or False. The signature cannot express "either".
    ''' </summary>
    Function GetRecordCount(strItemNo As String, strCategory As String, strType As String, strAltNo As String, strDescription As String, strCategoryNo As String, blnInactive As Boolean) As Integer
    ''' <summary>
    ''' The seven criteria sit between dataSet and the paging pair, in the same order as in
    ''' GetRecordCount. One argument list can be reused here by appending startRow and maxRows.
    ''' </summary>
    Function FillPage(dataSet As vwItemDataSet, strItemNo As String, strCategory As String, strType As String, strAltNo As String, strDescription As String, strCategoryNo As String, blnInactive As Boolean, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwItemDataSet, strItemNo As String, strCategory As String, strType As String, strAltNo As String, strDescription As String, strCategoryNo As String, blnInactive As Boolean) As Integer
    Property Filter As String

End Interface

#End Region

#Region "Data.Interfaces.vb"

''' <summary>
''' Narrow item lookup keyed by strItemNo and blnInactive. The pair keeps the same order in
''' GetRecordCount, FillPage and Fill.
''' </summary>
Public Interface IvwItemByItemNoDataAdapter

    Function FillPage(dataSet As vwItemByItemNoDataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwItemByItemNoDataSet) As Integer
    Function FillPage(dataSet As DataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As DataSet) As Integer
    Function GetRecordCount(strItemNo As String, blnInactive As Boolean) As Integer
    Function FillPage(dataSet As vwItemByItemNoDataSet, strItemNo As String, blnInactive As Boolean, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwItemByItemNoDataSet, strItemNo As String, blnInactive As Boolean) As Integer
    Property Filter As String

End Interface

#End Region

#Region "Data.Interfaces.vb"

''' <summary>
''' Same (String, Boolean) criteria shape as the item-number contract, but keyed by strItemAltNo. A
''' caller switched from one interface to the other keeps compiling even though the meaning of the
''' string changes. Only the adapter type decides how the string is interpreted.
''' </summary>
Public Interface IvwItemByItemAltNoDataAdapter

    Function FillPage(dataSet As vwItemByItemAltNoDataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwItemByItemAltNoDataSet) As Integer
    Function FillPage(dataSet As DataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As DataSet) As Integer
    Function GetRecordCount(strItemAltNo As String, blnInactive As Boolean) As Integer
    Function FillPage(dataSet As vwItemByItemAltNoDataSet, strItemAltNo As String, blnInactive As Boolean, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwItemByItemAltNoDataSet, strItemAltNo As String, blnInactive As Boolean) As Integer
    Property Filter As String

End Interface

#End Region

#Region "Data.Interfaces.vb"

''' <summary>
''' Keyed by a single Long, longItemID. An Integer argument widens to Long implicitly, so callers
''' holding Integer ids need no conversion.
''' </summary>
Public Interface IvwItemByItemIDDataAdapter

    Function FillPage(dataSet As vwItemByItemIDDataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwItemByItemIDDataSet) As Integer
    Function FillPage(dataSet As DataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As DataSet) As Integer
    Function GetRecordCount(longItemID As Long) As Integer
    Function FillPage(dataSet As vwItemByItemIDDataSet, longItemID As Long, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwItemByItemIDDataSet, longItemID As Long) As Integer
    Property Filter As String

End Interface

#End Region

#Region "Data.Interfaces.vb"

''' <summary>
''' Has the same single Long criterion as the item-by-id contract but is bound to
''' vwItemPriceByItemIDDataSet. Since the criteria signatures are identical, only the DataSet type
''' and the declared interface tell the two apart.
''' </summary>
Public Interface IvwItemPriceByItemIDDataAdapter

    Function FillPage(dataSet As vwItemPriceByItemIDDataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwItemPriceByItemIDDataSet) As Integer
    Function FillPage(dataSet As DataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As DataSet) As Integer
    Function GetRecordCount(longItemID As Long) As Integer
    Function FillPage(dataSet As vwItemPriceByItemIDDataSet, longItemID As Long, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwItemPriceByItemIDDataSet, longItemID As Long) As Integer
    Property Filter As String

End Interface

#End Region

#Region "Data.Interfaces.vb"

''' <summary>
''' Criteria are strItemNo, longSiteID and longLocationID. The two Long ids are adjacent, so passing
''' them in swapped order compiles; named arguments protect the order.
''' </summary>
Public Interface IvwInventoryDataAdapter

    Function FillPage(dataSet As vwInventoryDataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwInventoryDataSet) As Integer
    Function FillPage(dataSet As DataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As DataSet) As Integer
    Function GetRecordCount(strItemNo As String, longSiteID As Long, longLocationID As Long) As Integer
    Function FillPage(dataSet As vwInventoryDataSet, strItemNo As String, longSiteID As Long, longLocationID As Long, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwInventoryDataSet, strItemNo As String, longSiteID As Long, longLocationID As Long) As Integer
    Property Filter As String

End Interface

#End Region

#Region "Data.Interfaces.vb"

''' <summary>
''' Seven criteria: five Strings (strItemNo, strSerialNumber, strPallet, strLot, strDateCode), then
''' two Longs (longSiteID, longLocationID). Pallet and lot are Strings here, while the
''' tracking-by-inventory contracts take longPalletID and longLotID as Long. Under Option Strict On,
''' a Long pallet or lot id must be converted to String before it can be passed here.
''' </summary>
Public Interface IvwInventoryItemTrackingDataAdapter

    Function FillPage(dataSet As vwInventoryItemTrackingDataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwInventoryItemTrackingDataSet) As Integer
    Function FillPage(dataSet As DataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As DataSet) As Integer
    Function GetRecordCount(strItemNo As String, strSerialNumber As String, strPallet As String, strLot As String, strDateCode As String, longSiteID As Long, longLocationID As Long) As Integer
    Function FillPage(dataSet As vwInventoryItemTrackingDataSet, strItemNo As String, strSerialNumber As String, strPallet As String, strLot As String, strDateCode As String, longSiteID As Long, longLocationID As Long, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwInventoryItemTrackingDataSet, strItemNo As String, strSerialNumber As String, strPallet As String, strLot As String, strDateCode As String, longSiteID As Long, longLocationID As Long) As Integer
    Property Filter As String

End Interface

#End Region

#Region "Data.Interfaces.vb"

''' <summary>
''' Single Long key, longInventoryItemTrackingID. GetRecordCount takes just that value, and Fill
''' takes it plus the DataSet.
''' </summary>
Public Interface IvwInventoryItemTrackingByInventoryItemTrackingIDDataAdapter

    Function FillPage(dataSet As vwInventoryItemTrackingByInventoryItemTrackingIDDataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwInventoryItemTrackingByInventoryItemTrackingIDDataSet) As Integer
    Function FillPage(dataSet As DataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As DataSet) As Integer
    Function GetRecordCount(longInventoryItemTrackingID As Long) As Integer
    Function FillPage(dataSet As vwInventoryItemTrackingByInventoryItemTrackingIDDataSet, longInventoryItemTrackingID As Long, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwInventoryItemTrackingByInventoryItemTrackingIDDataSet, longInventoryItemTrackingID As Long) As Integer
    Property Filter As String

End Interface

#End Region

#Region "Data.Interfaces.vb"

''' <summary>
''' Keyed by longInventoryID alone. It starts a chain of tracking contracts that add criteria step
''' by step: SerialNo, then PalletID, then LotID and DateCode.
''' </summary>
Public Interface IvwInventoryItemTrackingByInventoryIDDataAdapter

    Function FillPage(dataSet As vwInventoryItemTrackingByInventoryIDDataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwInventoryItemTrackingByInventoryIDDataSet) As Integer
    Function FillPage(dataSet As DataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As DataSet) As Integer
    Function GetRecordCount(longInventoryID As Long) As Integer
    Function FillPage(dataSet As vwInventoryItemTrackingByInventoryIDDataSet, longInventoryID As Long, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwInventoryItemTrackingByInventoryIDDataSet, longInventoryID As Long) As Integer
    Property Filter As String

End Interface

#End Region

#Region "Data.Interfaces.vb"

''' <summary>
''' Adds strSerialNumber after longInventoryID. Because the two types differ, a swapped pair is a
''' compile error under Option Strict On. Under Option Strict Off, the String would be converted to
''' Long at run time.
''' </summary>
Public Interface IvwInventoryItemTrackingByInventoryIDSerialNoDataAdapter

    Function FillPage(dataSet As vwInventoryItemTrackingByInventoryIDSerialNoDataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwInventoryItemTrackingByInventoryIDSerialNoDataSet) As Integer
    Function FillPage(dataSet As DataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As DataSet) As Integer
    Function GetRecordCount(longInventoryID As Long, strSerialNumber As String) As Integer
    Function FillPage(dataSet As vwInventoryItemTrackingByInventoryIDSerialNoDataSet, longInventoryID As Long, strSerialNumber As String, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwInventoryItemTrackingByInventoryIDSerialNoDataSet, longInventoryID As Long, strSerialNumber As String) As Integer
    Property Filter As String

End Interface

#End Region

#Region "Data.Interfaces.vb"

''' <summary>
''' Extends the serial-number key by appending longPalletID after strSerialNumber. The first two
''' positions match the SerialNo contract, so an argument list built for that contract needs only
''' the pallet id added.
''' </summary>
Public Interface IvwInventoryItemTrackingByInventoryIDSerialNoPalletIDDataAdapter

    Function FillPage(dataSet As vwInventoryItemTrackingByInventoryIDSerialNoPalletIDDataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwInventoryItemTrackingByInventoryIDSerialNoPalletIDDataSet) As Integer
    Function FillPage(dataSet As DataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As DataSet) As Integer
    Function GetRecordCount(longInventoryID As Long, strSerialNumber As String, longPalletID As Long) As Integer
    Function FillPage(dataSet As vwInventoryItemTrackingByInventoryIDSerialNoPalletIDDataSet, longInventoryID As Long, strSerialNumber As String, longPalletID As Long, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwInventoryItemTrackingByInventoryIDSerialNoPalletIDDataSet, longInventoryID As Long, strSerialNumber As String, longPalletID As Long) As Integer
    Property Filter As String

End Interface

#End Region

#Region "Data.Interfaces.vb"

''' <summary>
''' Five criteria ending in longLotID and strDateCode. longPalletID and longLotID are adjacent
''' Longs, so a positional swap of them compiles silently.
''' </summary>
Public Interface IvwInventoryItemTrackingByInventoryIDSerialNoPalletIDLotIDDateCodeDataAdapter

    Function FillPage(dataSet As vwInventoryItemTrackingByInventoryIDSerialNoPalletIDLotIDDateCodeDataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwInventoryItemTrackingByInventoryIDSerialNoPalletIDLotIDDateCodeDataSet) As Integer
    Function FillPage(dataSet As DataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As DataSet) As Integer
    Function GetRecordCount(longInventoryID As Long, strSerialNumber As String, longPalletID As Long, longLotID As Long, strDateCode As String) As Integer
    Function FillPage(dataSet As vwInventoryItemTrackingByInventoryIDSerialNoPalletIDLotIDDateCodeDataSet, longInventoryID As Long, strSerialNumber As String, longPalletID As Long, longLotID As Long, strDateCode As String, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwInventoryItemTrackingByInventoryIDSerialNoPalletIDLotIDDateCodeDataSet, longInventoryID As Long, strSerialNumber As String, longPalletID As Long, longLotID As Long, strDateCode As String) As Integer
    Property Filter As String

End Interface

#End Region

#Region "Data.Interfaces.vb"

''' <summary>
''' Keyed by jobNo, which has no type prefix unlike most parameters here. A named-argument call must
''' spell it jobNo; case is ignored, as always in VB.
''' </summary>
Public Interface IvwInventoryNewJobItemByJobNoDataAdapter

    Function FillPage(dataSet As vwInventoryNewJobItemByJobNoDataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwInventoryNewJobItemByJobNoDataSet) As Integer
    Function FillPage(dataSet As DataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As DataSet) As Integer
    Function GetRecordCount(jobNo As String) As Integer
    Function FillPage(dataSet As vwInventoryNewJobItemByJobNoDataSet, jobNo As String, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwInventoryNewJobItemByJobNoDataSet, jobNo As String) As Integer
    Property Filter As String

End Interface

#End Region

#Region "Data.Interfaces.vb"

''' <summary>
''' One of the three criteria-less contracts: Fill and FillPage take only a DataSet and paging
''' values. Apart from paging, the only selection input this interface declares is the Filter
''' property.
''' </summary>
Public Interface IvwInventoryNewPODataAdapter

    ''' <summary>
    ''' GetRecordCount is listed first here, but member order in an interface has no effect on
    ''' binding or on how a class implements it.
    ''' </summary>
    Function GetRecordCount() As Integer
    Function FillPage(dataSet As vwInventoryNewPODataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwInventoryNewPODataSet) As Integer
    Function FillPage(dataSet As DataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As DataSet) As Integer
    Property Filter As String

End Interface

#End Region

#Region "Data.Interfaces.vb"

''' <summary>
''' Keyed by the single String pONo; named-argument calls must use that spelling.
''' </summary>
Public Interface IvwInventoryNewPOItemByPONoDataAdapter

    Function FillPage(dataSet As vwInventoryNewPOItemByPONoDataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwInventoryNewPOItemByPONoDataSet) As Integer
    Function FillPage(dataSet As DataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As DataSet) As Integer
    Function GetRecordCount(pONo As String) As Integer
    Function FillPage(dataSet As vwInventoryNewPOItemByPONoDataSet, pONo As String, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwInventoryNewPOItemByPONoDataSet, pONo As String) As Integer
    Property Filter As String

End Interface

#End Region

#Region "Data.Interfaces.vb"

''' <summary>
''' Keyed by strKey only, unlike the licenses contract, which pairs strKey with strValue. A caller
''' moving between the two must drop or add the value argument.
''' </summary>
Public Interface IvwDefaultsDataAdapter

    Function FillPage(dataSet As vwDefaultsDataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwDefaultsDataSet) As Integer
    Function FillPage(dataSet As DataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As DataSet) As Integer
    Function GetRecordCount(strKey As String) As Integer
    Function FillPage(dataSet As vwDefaultsDataSet, strKey As String, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwDefaultsDataSet, strKey As String) As Integer
    Property Filter As String

End Interface

#End Region

#Region "Data.Interfaces.vb"

''' <summary>
''' Four String criteria: strItemNo, strItemDesc, strItemCategory, strItemType. The item contract
''' names the corresponding parameters strDescription and strCategory, so named-argument calls
''' cannot be copied between them unchanged.
''' </summary>
Public Interface IvwItemLowStockDataAdapter

    Function FillPage(dataSet As vwItemLowStockDataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwItemLowStockDataSet) As Integer
    Function FillPage(dataSet As DataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As DataSet) As Integer
    Function GetRecordCount(strItemNo As String, strItemDesc As String, strItemCategory As String, strItemType As String) As Integer
    Function FillPage(dataSet As vwItemLowStockDataSet, strItemNo As String, strItemDesc As String, strItemCategory As String, strItemType As String, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwItemLowStockDataSet, strItemNo As String, strItemDesc As String, strItemCategory As String, strItemType As String) As Integer
    Property Filter As String

End Interface

#End Region

#Region "Data.Interfaces.vb"

''' <summary>
''' Keyed by strJobNumber. Compare jobNo in the new-job-item contract and strJobNo in the job-list
''' contract: three spellings of a job key that named-argument calls must match per interface.
''' </summary>
Public Interface IvwJobByJobNumberDataAdapter

    Function FillPage(dataSet As vwJobByJobNumberDataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwJobByJobNumberDataSet) As Integer
    Function FillPage(dataSet As DataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As DataSet) As Integer
    Function GetRecordCount(strJobNumber As String) As Integer
    Function FillPage(dataSet As vwJobByJobNumberDataSet, strJobNumber As String, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwJobByJobNumberDataSet, strJobNumber As String) As Integer
    Property Filter As String

End Interface

#End Region

#Region "Data.Interfaces.vb"

''' <summary>
''' Single-key counterpart of the job-number lookup, with the key declared as the Long longJobID
''' rather than a String.
''' </summary>
Public Interface IvwJobByJobIDDataAdapter

    Function FillPage(dataSet As vwJobByJobIDDataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwJobByJobIDDataSet) As Integer
    Function FillPage(dataSet As DataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As DataSet) As Integer
    Function GetRecordCount(longJobID As Long) As Integer
    Function FillPage(dataSet As vwJobByJobIDDataSet, longJobID As Long, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwJobByJobIDDataSet, longJobID As Long) As Integer
    Property Filter As String

End Interface

#End Region

#Region "Data.Interfaces.vb"

''' <summary>
''' Takes strJobNo plus two Booleans, blnComplete and blnInactive. The Booleans are adjacent and of
''' the same type, so swapping them positionally compiles and quietly assigns each value to the
''' other flag.
''' </summary>
Public Interface IvwJobDataAdapter

    Function FillPage(dataSet As vwJobDataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwJobDataSet) As Integer
    Function FillPage(dataSet As DataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As DataSet) As Integer
    Function GetRecordCount(strJobNo As String, blnComplete As Boolean, blnInactive As Boolean) As Integer
    Function FillPage(dataSet As vwJobDataSet, strJobNo As String, blnComplete As Boolean, blnInactive As Boolean, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwJobDataSet, strJobNo As String, blnComplete As Boolean, blnInactive As Boolean) As Integer
    Property Filter As String

End Interface

#End Region

#Region "Data.Interfaces.vb"

''' <summary>
''' Its criteria (strItemNo, longSiteID, longLocationID) match the inventory contract exactly, but
''' it is bound to its own DataSet type. The two interfaces are unrelated by inheritance, so a
''' variable of one cannot hold an implementation of the other unless a class implements both.
''' </summary>
Public Interface IvwInventoryByItemNoSiteIDLocationIDDataAdapter

    Function FillPage(dataSet As vwInventoryByItemNoSiteIDLocationIDDataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwInventoryByItemNoSiteIDLocationIDDataSet) As Integer
    Function FillPage(dataSet As DataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As DataSet) As Integer
    Function GetRecordCount(strItemNo As String, longSiteID As Long, longLocationID As Long) As Integer
    Function FillPage(dataSet As vwInventoryByItemNoSiteIDLocationIDDataSet, strItemNo As String, longSiteID As Long, longLocationID As Long, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwInventoryByItemNoSiteIDLocationIDDataSet, strItemNo As String, longSiteID As Long, longLocationID As Long) As Integer
    Property Filter As String

End Interface

#End Region

#Region "Data.Interfaces.vb"

''' <summary>
''' Second criteria-less contract. GetRecordCount has no inputs, so any difference between two
''' counts can come only from instance state such as Filter.
''' </summary>
Public Interface IvwDepartmentDataAdapter

    Function GetRecordCount() As Integer
    Function FillPage(dataSet As vwDepartmentDataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwDepartmentDataSet) As Integer
    Function FillPage(dataSet As DataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As DataSet) As Integer
    Property Filter As String

End Interface

#End Region

#Region "Data.Interfaces.vb"

''' <summary>
''' Takes strFirstName, then strLastName, both String. First-before-last is also the order in every
''' contact contract here, so a helper building name criteria can keep one order throughout.
''' </summary>
Public Interface IvwEmployeeFilterByNameDataAdapter

    Function FillPage(dataSet As vwEmployeeFilterByNameDataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwEmployeeFilterByNameDataSet) As Integer
    Function FillPage(dataSet As DataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As DataSet) As Integer
    Function GetRecordCount(strFirstName As String, strLastName As String) As Integer
    Function FillPage(dataSet As vwEmployeeFilterByNameDataSet, strFirstName As String, strLastName As String, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwEmployeeFilterByNameDataSet, strFirstName As String, strLastName As String) As Integer
    Property Filter As String

End Interface

#End Region

#Region "Data.Interfaces.vb"

''' <summary>
''' Keyed by strLocationName as a String, whereas the location-by-id contracts take a Long. Name and
''' id lookups are separate interfaces, not overloads of one.
''' </summary>
Public Interface IvwLocationDataAdapter

    Function FillPage(dataSet As vwLocationDataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwLocationDataSet) As Integer
    Function FillPage(dataSet As DataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As DataSet) As Integer
    Function GetRecordCount(strLocationName As String) As Integer
    Function FillPage(dataSet As vwLocationDataSet, strLocationName As String, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwLocationDataSet, strLocationName As String) As Integer
    Property Filter As String

End Interface

#End Region

#Region "Data.Interfaces.vb"

''' <summary>
''' Four Strings: strFirstName, strLastName, strCompanyName, strCompanyType. The company is
''' identified by name here, not by the numeric ids the other contact contracts take.
''' </summary>
Public Interface IvwCustomerContactsDataAdapter

    Function FillPage(dataSet As vwCustomerContactsDataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwCustomerContactsDataSet) As Integer
    Function FillPage(dataSet As DataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As DataSet) As Integer
    Function GetRecordCount(strFirstName As String, strLastName As String, strCompanyName As String, strCompanyType As String) As Integer
    Function FillPage(dataSet As vwCustomerContactsDataSet, strFirstName As String, strLastName As String, strCompanyName As String, strCompanyType As String, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwCustomerContactsDataSet, strFirstName As String, strLastName As String, strCompanyName As String, strCompanyType As String) As Integer
    Property Filter As String

End Interface

#End Region

#Region "Data.Interfaces.vb"

''' <summary>
''' lngCompID is a Long and comes first, before the two name strings. The contacts contract instead
''' puts intCompanyID last and declares it as Integer.
''' </summary>
Public Interface IvwContactsByCompanyIDDataAdapter

    Function FillPage(dataSet As vwContactsByCompanyIDDataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwContactsByCompanyIDDataSet) As Integer
    Function FillPage(dataSet As DataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As DataSet) As Integer
    Function GetRecordCount(lngCompID As Long, strFirstName As String, strLastName As String) As Integer
    Function FillPage(dataSet As vwContactsByCompanyIDDataSet, lngCompID As Long, strFirstName As String, strLastName As String, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwContactsByCompanyIDDataSet, lngCompID As Long, strFirstName As String, strLastName As String) As Integer
    Property Filter As String

End Interface

#End Region

#Region "Data.Interfaces.vb"

''' <summary>
''' Takes strCode and strName, both String. Because they are adjacent and of the same type, the
''' compiler does not check their positional order.
''' </summary>
Public Interface IvwCountriesDataAdapter

    Function FillPage(dataSet As vwCountriesDataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwCountriesDataSet) As Integer
    Function FillPage(dataSet As DataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As DataSet) As Integer
    Function GetRecordCount(strCode As String, strName As String) As Integer
    Function FillPage(dataSet As vwCountriesDataSet, strCode As String, strName As String, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwCountriesDataSet, strCode As String, strName As String) As Integer
    Property Filter As String

End Interface

#End Region

#Region "Data.Interfaces.vb"

''' <summary>
''' Name-only counterpart of the countries contract, with a single strName criterion.
''' </summary>
Public Interface IvwCountryByNameDataAdapter

    Function FillPage(dataSet As vwCountryByNameDataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwCountryByNameDataSet) As Integer
    Function FillPage(dataSet As DataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As DataSet) As Integer
    Function GetRecordCount(strName As String) As Integer
    Function FillPage(dataSet As vwCountryByNameDataSet, strName As String, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwCountryByNameDataSet, strName As String) As Integer
    Property Filter As String

End Interface

#End Region

#Region "Data.Interfaces.vb"

''' <summary>
''' Third criteria-less contract, identical in shape to the NewPO and Department contracts apart
''' from its DataSet type.
''' </summary>
Public Interface IvwLocationMobileDataAdapter

    Function GetRecordCount() As Integer
    Function FillPage(dataSet As vwLocationMobileDataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwLocationMobileDataSet) As Integer
    Function FillPage(dataSet As DataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As DataSet) As Integer
    Property Filter As String

End Interface

#End Region

#Region "Data.Interfaces.vb"

''' <summary>
''' Adds a strName criterion to what the criteria-less department contract offers. In VB, one class
''' property can implement both Filter members through a single Implements clause that lists each.
''' </summary>
Public Interface IvwDepartmentByNameDataAdapter

    Function FillPage(dataSet As vwDepartmentByNameDataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwDepartmentByNameDataSet) As Integer
    Function FillPage(dataSet As DataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As DataSet) As Integer
    Function GetRecordCount(strName As String) As Integer
    Function FillPage(dataSet As vwDepartmentByNameDataSet, strName As String, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwDepartmentByNameDataSet, strName As String) As Integer
    Property Filter As String

End Interface

#End Region

#Region "Data.Interfaces.vb"

''' <summary>
''' Single strCode criterion. The contacts contract also takes strCode as its first criterion, so
''' the same code string fits both.
''' </summary>
Public Interface IvwContactsCheckCodeDataAdapter

    Function FillPage(dataSet As vwContactsCheckCodeDataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwContactsCheckCodeDataSet) As Integer
    Function FillPage(dataSet As DataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As DataSet) As Integer
    Function GetRecordCount(strCode As String) As Integer
    Function FillPage(dataSet As vwContactsCheckCodeDataSet, strCode As String, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwContactsCheckCodeDataSet, strCode As String) As Integer
    Property Filter As String

End Interface

#End Region

#Region "Data.Interfaces.vb"

''' <summary>
''' Criteria are strCode, strFirstName, strLastName and intCompanyID. intCompanyID is Integer, while
''' lngCompID in the company-contacts contract is Long. Under Option Strict On, a Long id must be
''' narrowed, for example with CInt, which throws OverflowException outside the Integer range.
''' </summary>
Public Interface IvwContactsDataAdapter

    Function FillPage(dataSet As vwContactsDataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwContactsDataSet) As Integer
    Function FillPage(dataSet As DataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As DataSet) As Integer
    Function GetRecordCount(strCode As String, strFirstName As String, strLastName As String, intCompanyID As Integer) As Integer
    Function FillPage(dataSet As vwContactsDataSet, strCode As String, strFirstName As String, strLastName As String, intCompanyID As Integer, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwContactsDataSet, strCode As String, strFirstName As String, strLastName As String, intCompanyID As Integer) As Integer
    Property Filter As String

End Interface

#End Region

#Region "Data.Interfaces.vb"

''' <summary>
''' Single strCustomerName criterion. No member returns a company id directly, so any id has to come
''' from the DataSet passed to Fill or FillPage.
''' </summary>
Public Interface IvwCustomerCompanyIDByCustomerNameDataAdapter

    Function FillPage(dataSet As vwCustomerCompanyIDByCustomerNameDataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwCustomerCompanyIDByCustomerNameDataSet) As Integer
    Function FillPage(dataSet As DataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As DataSet) As Integer
    Function GetRecordCount(strCustomerName As String) As Integer
    Function FillPage(dataSet As vwCustomerCompanyIDByCustomerNameDataSet, strCustomerName As String, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwCustomerCompanyIDByCustomerNameDataSet, strCustomerName As String) As Integer
    Property Filter As String

End Interface

#End Region

#Region "Data.Interfaces.vb"

''' <summary>
''' Single Long key, longContactID.
''' </summary>
Public Interface IvwContactByContactIDDataAdapter

    Function FillPage(dataSet As vwContactByContactIDDataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwContactByContactIDDataSet) As Integer
    Function FillPage(dataSet As DataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As DataSet) As Integer
    Function GetRecordCount(longContactID As Long) As Integer
    Function FillPage(dataSet As vwContactByContactIDDataSet, longContactID As Long, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwContactByContactIDDataSet, longContactID As Long) As Integer
    Property Filter As String

End Interface

#End Region

#Region "Data.Interfaces.vb"

''' <summary>
''' Criteria are strItemNo, strLocationName and strSiteName: location and site are given by name as
''' Strings, where other inventory contracts take Long ids. The order here is location then site,
''' the reverse of the site-then-location order in those contracts.
''' </summary>
Public Interface IvwGetInventoryByItemNoDataAdapter

    Function FillPage(dataSet As vwGetInventoryByItemNoDataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwGetInventoryByItemNoDataSet) As Integer
    Function FillPage(dataSet As DataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As DataSet) As Integer
    Function GetRecordCount(strItemNo As String, strLocationName As String, strSiteName As String) As Integer
    Function FillPage(dataSet As vwGetInventoryByItemNoDataSet, strItemNo As String, strLocationName As String, strSiteName As String, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwGetInventoryByItemNoDataSet, strItemNo As String, strLocationName As String, strSiteName As String) As Integer
    Property Filter As String

End Interface

#End Region

#Region "Data.Interfaces.vb"

''' <summary>
''' Keyed by lngItemID, with the lng prefix where other item-id contracts use longItemID. The
''' spelling matters only for named-argument calls.
''' </summary>
Public Interface IvwGetItemOfPendingPODataAdapter

    Function FillPage(dataSet As vwGetItemOfPendingPODataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwGetItemOfPendingPODataSet) As Integer
    Function FillPage(dataSet As DataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As DataSet) As Integer
    Function GetRecordCount(lngItemID As Long) As Integer
    Function FillPage(dataSet As vwGetItemOfPendingPODataSet, lngItemID As Long, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwGetItemOfPendingPODataSet, lngItemID As Long) As Integer
    Property Filter As String

End Interface

#End Region

#Region "Data.Interfaces.vb"

''' <summary>
''' Single Long key, longInventoryID: the same criterion as the tracking-by-inventory contract, but
''' it fills vwInventoryByInventoryIDDataSet.
''' </summary>
Public Interface IvwInventoryByInventoryIDDataAdapter

    Function FillPage(dataSet As vwInventoryByInventoryIDDataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwInventoryByInventoryIDDataSet) As Integer
    Function FillPage(dataSet As DataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As DataSet) As Integer
    Function GetRecordCount(longInventoryID As Long) As Integer
    Function FillPage(dataSet As vwInventoryByInventoryIDDataSet, longInventoryID As Long, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwInventoryByInventoryIDDataSet, longInventoryID As Long) As Integer
    Property Filter As String

End Interface

#End Region

#Region "Data.Interfaces.vb"

''' <summary>
''' Has the same single-Long shape as the by-location-id contract, so passing a location id here
''' instead of a site id compiles without complaint.
''' </summary>
Public Interface IvwLocationBySiteIDDataAdapter

    Function FillPage(dataSet As vwLocationBySiteIDDataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwLocationBySiteIDDataSet) As Integer
    Function FillPage(dataSet As DataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As DataSet) As Integer
    Function GetRecordCount(longSiteID As Long) As Integer
    Function FillPage(dataSet As vwLocationBySiteIDDataSet, longSiteID As Long, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwLocationBySiteIDDataSet, longSiteID As Long) As Integer
    Property Filter As String

End Interface

#End Region

#Region "Data.Interfaces.vb"

''' <summary>
''' Single Long key, longLocationID. Its Integer-typed counterpart appears only in the discrepancy
''' contract.
''' </summary>
Public Interface IvwLocationByLocationIDDataAdapter

    Function FillPage(dataSet As vwLocationByLocationIDDataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwLocationByLocationIDDataSet) As Integer
    Function FillPage(dataSet As DataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As DataSet) As Integer
    Function GetRecordCount(longLocationID As Long) As Integer
    Function FillPage(dataSet As vwLocationByLocationIDDataSet, longLocationID As Long, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwLocationByLocationIDDataSet, longLocationID As Long) As Integer
    Property Filter As String

End Interface

#End Region

#Region "Data.Interfaces.vb"

''' <summary>
''' intLocationID is an Integer, unlike longLocationID elsewhere. It is followed by
''' strDiscrepancyAssetNo and strStatusDescription, two adjacent Strings whose order the compiler
''' does not check.
''' </summary>
Public Interface IvwDiscrepancyDataAdapter

    Function FillPage(dataSet As vwDiscrepancyDataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwDiscrepancyDataSet) As Integer
    Function FillPage(dataSet As DataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As DataSet) As Integer
    Function GetRecordCount(intLocationID As Integer, strDiscrepancyAssetNo As String, strStatusDescription As String) As Integer
    Function FillPage(dataSet As vwDiscrepancyDataSet, intLocationID As Integer, strDiscrepancyAssetNo As String, strStatusDescription As String, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwDiscrepancyDataSet, intLocationID As Integer, strDiscrepancyAssetNo As String, strStatusDescription As String) As Integer
    Property Filter As String

End Interface

#End Region

#Region "Data.Interfaces.vb"

''' <summary>
''' Three adjacent Longs: longItemID, longSiteID, longLocationID. Any permutation of them compiles,
''' so named arguments are the only compile-time guard on their order.
''' </summary>
Public Interface IvwInventoryByItemIDSiteIDLocationIDDataAdapter

    Function FillPage(dataSet As vwInventoryByItemIDSiteIDLocationIDDataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwInventoryByItemIDSiteIDLocationIDDataSet) As Integer
    Function FillPage(dataSet As DataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As DataSet) As Integer
    Function GetRecordCount(longItemID As Long, longSiteID As Long, longLocationID As Long) As Integer
    Function FillPage(dataSet As vwInventoryByItemIDSiteIDLocationIDDataSet, longItemID As Long, longSiteID As Long, longLocationID As Long, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwInventoryByItemIDSiteIDLocationIDDataSet, longItemID As Long, longSiteID As Long, longLocationID As Long) As Integer
    Property Filter As String

End Interface

#End Region

#Region "Data.Interfaces.vb"

''' <summary>
''' Criteria match the job contract in type and order (strJobNo, blnComplete, blnInactive), but it
''' is bound to vwJobItemDataSet.
''' </summary>
Public Interface IvwJobItemDataAdapter

    Function FillPage(dataSet As vwJobItemDataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwJobItemDataSet) As Integer
    Function FillPage(dataSet As DataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As DataSet) As Integer
    Function GetRecordCount(strJobNo As String, blnComplete As Boolean, blnInactive As Boolean) As Integer
    Function FillPage(dataSet As vwJobItemDataSet, strJobNo As String, blnComplete As Boolean, blnInactive As Boolean, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwJobItemDataSet, strJobNo As String, blnComplete As Boolean, blnInactive As Boolean) As Integer
    Property Filter As String

End Interface

#End Region

#Region "Data.Interfaces.vb"

''' <summary>
''' Single Long longJobID, the same criterion as the job-by-id contract, applied to the job-item
''' DataSet type.
''' </summary>
Public Interface IvwJobItemByJobIDDataAdapter

    Function FillPage(dataSet As vwJobItemByJobIDDataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwJobItemByJobIDDataSet) As Integer
    Function FillPage(dataSet As DataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As DataSet) As Integer
    Function GetRecordCount(longJobID As Long) As Integer
    Function FillPage(dataSet As vwJobItemByJobIDDataSet, longJobID As Long, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwJobItemByJobIDDataSet, longJobID As Long) As Integer
    Property Filter As String

End Interface

#End Region

#Region "Data.Interfaces.vb"

''' <summary>
''' Keyed by longJobItemID. It shares the single-Long shape of the by-job-id contract, so a job id
''' passed here by mistake is not caught by the compiler.
''' </summary>
Public Interface IvwJobItemByJobItemIDDataAdapter

    Function FillPage(dataSet As vwJobItemByJobItemIDDataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwJobItemByJobItemIDDataSet) As Integer
    Function FillPage(dataSet As DataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As DataSet) As Integer
    Function GetRecordCount(longJobItemID As Long) As Integer
    Function FillPage(dataSet As vwJobItemByJobItemIDDataSet, longJobItemID As Long, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwJobItemByJobItemIDDataSet, longJobItemID As Long) As Integer
    Property Filter As String

End Interface

#End Region

#Region "Data.Interfaces.vb"

''' <summary>
''' Two adjacent Longs, longJobID then longItemID, in the same order in GetRecordCount, FillPage and
''' Fill. Swapping them still compiles.
''' </summary>
Public Interface IvwJobItemByJobIDAndItemIDDataAdapter

    Function FillPage(dataSet As vwJobItemByJobIDAndItemIDDataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwJobItemByJobIDAndItemIDDataSet) As Integer
    Function FillPage(dataSet As DataSet, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As DataSet) As Integer
    Function GetRecordCount(longJobID As Long, longItemID As Long) As Integer
    Function FillPage(dataSet As vwJobItemByJobIDAndItemIDDataSet, longJobID As Long, longItemID As Long, startRow As Integer, maxRows As Integer) As Integer
    Function Fill(dataSet As vwJobItemByJobIDAndItemIDDataSet, longJobID As Long, longItemID As Long) As Integer
    Property Filter As String

End Interface

#End Region
