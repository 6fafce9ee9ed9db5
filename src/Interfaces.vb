' Declares the data-access contracts that adapter classes implement, one interface per typed
' dataset, covering plain reads, paged reads, row counts and, for some datasets, writes. Each
' contract pairs a Fill that takes the specific typed dataset with one that takes a plain DataSet.
' It also offers a FillPage with a start row and a row limit, plus a GetRecordCount whose
' arguments match the filtered FillPage and Fill beside it, so a caller can size a paged list with
' the count and then fetch pages with the same arguments. Interfaces named Ii… add Update and a
' Boolean lookup by one Long key, and they have no Filter; those named Is… and Ivw… add a
' read-write Filter string and declare no Update. None of the interfaces inherits from another,
' and none fixes shared state or a required order of calls.
Imports System.Data
Imports System.data.sqlclient
Imports Microsoft.VisualBasic
Imports System
Imports System.EnterpriseServices
Imports System.Security.Principal
Imports System.Security.Permissions
Imports NordaRex.Library


   ''' <summary>
   ''' Summary for IiTaxDAO
   ''' </summary>
Public Interface IiTaxDataAdapter


       ''' <summary>
       ''' Update is the only member in these contracts that writes. It takes a plain DataSet rather
       ''' than iTaxDataSet, so the compiler accepts any dataset here and does not check that it
       ''' holds this adapter's tables.
       ''' </summary>
       Function Update(ByVal dataSet As DataSet) As Integer

       ''' <summary>
       ''' Takes no arguments, so it is the count that matches the unfiltered FillPage below; this
       ''' contract has no filtered count because it has no filtered fill.
       ''' </summary>
       Function GetRecordCount() As Integer

       ''' <summary>
       ''' Only the typed iTaxDataSet can be paged here; a caller holding a plain DataSet can use
       ''' Fill but has no paged overload. The interface puts no range on startRow or maxRows and
       ''' does not say whether startRow counts from zero or one.
       ''' </summary>
       Function FillPage(ByVal dataSet As iTaxDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       ''' <summary>
       ''' Fill(DataSet) and Fill(iTaxDataSet) are overloads chosen at compile time from the
       ''' argument's declared type. A typed iTaxDataSet held in a variable declared As DataSet
       ''' therefore reaches this overload, not the typed one.
       ''' </summary>
       Function Fill(ByVal dataSet As DataSet) As Integer

       ''' <summary>
       ''' Has the same parameter types as Fill(iTaxDataSet, Long) below but returns Boolean. Visual
       ''' Basic cannot overload on return type alone, which is why this keyed lookup carries its
       ''' own name instead of being another Fill.
       ''' </summary>
       Function FillByTaxID(ByVal dataSet As iTaxDataSet, ByVal taxID As Long) As Boolean

       Function Fill(ByVal dataSet As iTaxDataSet) As Integer

       ''' <summary>
       ''' taxID is Long, so an Integer argument widens to it implicitly, while a Double or Decimal
       ''' argument needs an explicit conversion when Option Strict is on.
       ''' </summary>
       Function Fill(ByVal dataSet As iTaxDataSet, ByVal taxID As Long) As Integer

   End Interface


   ''' <summary>
   ''' Summary for IiTempInventoryDAO
   ''' </summary>
Public Interface IiTempInventoryDataAdapter

       ''' <summary>
       ''' As in the other Ii contracts, Update is typed on DataSet while every fill is typed on
       ''' iTempInventoryDataSet, so any DataSet-derived variable can be passed to Update without a
       ''' cast.
       ''' </summary>
       Function Update(ByVal dataSet As DataSet) As Integer

       ''' <summary>
       ''' Counts without the inventoryID argument, so it pairs with FillPage and not with
       ''' FillPageByInventoryID; mixing the two would set a count and pages taken with different
       ''' arguments side by side.
       ''' </summary>
       Function GetRecordCount() As Integer

       Function FillPage(ByVal dataSet As iTempInventoryDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As DataSet) As Integer

       ''' <summary>
       ''' Opens the inventoryID group of count, paged fill and full fill. To list one inventoryID
       ''' in pages, pass the same value to this count and to every FillPageByInventoryID call; for
       ''' example, a count of 45 with maxRows of 20 gives the caller ceiling(45 / 20) = 3 pages to
       ''' request.
       ''' </summary>
       Function GetRecordCountByInventoryID(ByVal inventoryID As Long) As Integer

       ''' <summary>
       ''' inventoryID comes before startRow and maxRows. An Integer placed in the inventoryID slot
       ''' still compiles because Integer widens to Long, so check positional calls for order or
       ''' write them with named arguments such as inventoryID:=.
       ''' </summary>
       Function FillPageByInventoryID(ByVal dataSet As iTempInventoryDataSet, ByVal inventoryID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       ''' <summary>
       ''' Returns Integer like the other fill members; only the single-key FillByTempInventoryID
       ''' lookup below returns Boolean.
       ''' </summary>
       Function FillByInventoryID(ByVal dataSet As iTempInventoryDataSet, ByVal inventoryID As Long) As Integer

       ''' <summary>
       ''' Keys on tempInventoryID, not the inventoryID used by the group above; both are Long, so
       ''' passing one in place of the other compiles without warning.
       ''' </summary>
       Function FillByTempInventoryID(ByVal dataSet As iTempInventoryDataSet, ByVal tempInventoryID As Long) As Boolean

       Function Fill(ByVal dataSet As iTempInventoryDataSet) As Integer

       ''' <summary>
       ''' Takes the same arguments as FillByTempInventoryID and differs from it only in returning
       ''' Integer instead of Boolean.
       ''' </summary>
       Function Fill(ByVal dataSet As iTempInventoryDataSet, ByVal tempInventoryID As Long) As Integer

   End Interface


   ''' <summary>
   ''' Summary for IiTempInventoryItemTrackingDAO
   ''' </summary>
Public Interface IiTempInventoryItemTrackingDataAdapter


       ''' <summary>
       ''' Because Update takes a plain DataSet, a dataset built elsewhere can be handed to it
       ''' without casting to iTempInventoryItemTrackingDataSet.
       ''' </summary>
       Function Update(ByVal dataSet As DataSet) As Integer

       Function GetRecordCount() As Integer

       ''' <summary>
       ''' Paged read over the typed dataset with no key argument; its matching count is the
       ''' argument-free GetRecordCount above.
       ''' </summary>
       Function FillPage(ByVal dataSet As iTempInventoryItemTrackingDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As DataSet) As Integer

       ''' <summary>
       ''' The filter here is inventoryItemTrackingID, while the single-row lookup below keys on
       ''' tempInventoryItemTrackingID. The names differ only by the Temp prefix and both are Long,
       ''' so a swap compiles.
       ''' </summary>
       Function GetRecordCountByInventoryItemTrackingID(ByVal inventoryItemTrackingID As Long) As Integer

       ''' <summary>
       ''' Pass the same inventoryItemTrackingID given to GetRecordCountByInventoryItemTrackingID so
       ''' that the caller's page arithmetic and the pages fetched rest on one argument value.
       ''' </summary>
       Function FillPageByInventoryItemTrackingID(ByVal dataSet As iTempInventoryItemTrackingDataSet, ByVal inventoryItemTrackingID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       ''' <summary>
       ''' Full, unpaged counterpart of the page call above; it takes no startRow or maxRows, so
       ''' nothing in its signature bounds how many rows it may bring in.
       ''' </summary>
       Function FillByInventoryItemTrackingID(ByVal dataSet As iTempInventoryItemTrackingDataSet, ByVal inventoryItemTrackingID As Long) As Integer

       ''' <summary>
       ''' Shares the Long key with the two-argument Fill below; choose this one when a Boolean
       ''' result is wanted and the other when an Integer is.
       ''' </summary>
       Function FillByTempInventoryItemTrackingID(ByVal dataSet As iTempInventoryItemTrackingDataSet, ByVal tempInventoryItemTrackingID As Long) As Boolean

       Function Fill(ByVal dataSet As iTempInventoryItemTrackingDataSet) As Integer

       Function Fill(ByVal dataSet As iTempInventoryItemTrackingDataSet, ByVal tempInventoryItemTrackingID As Long) As Integer

   End Interface


   ''' <summary>
   ''' Summary for IiTempItemDAO
   ''' </summary>
Public Interface IiTempItemDataAdapter


       Function Update(ByVal dataSet As DataSet) As Integer

       Function GetRecordCount() As Integer

       ''' <summary>
       ''' Paged read only for iTempItemDataSet; unlike the Is and Ivw contracts, no FillPage
       ''' overload here takes a plain DataSet.
       ''' </summary>
       Function FillPage(ByVal dataSet As iTempItemDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As DataSet) As Integer

       ''' <summary>
       ''' The InventoryItemTrackingID group has the same shape in five Ii contracts
       ''' (TempInventoryItemTracking, TempItem, TempPick, Transaction and Transfer) and differs
       ''' only in dataset type. Since none inherits from another, code that pages any of them must
       ''' be written against each interface separately.
       ''' </summary>
       Function GetRecordCountByInventoryItemTrackingID(ByVal inventoryItemTrackingID As Long) As Integer

       Function FillPageByInventoryItemTrackingID(ByVal dataSet As iTempItemDataSet, ByVal inventoryItemTrackingID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function FillByInventoryItemTrackingID(ByVal dataSet As iTempItemDataSet, ByVal inventoryItemTrackingID As Long) As Integer

       ''' <summary>
       ''' Key is tempItemID; the Boolean result is what sets it apart from Fill(ds, tempItemID),
       ''' which takes the same arguments.
       ''' </summary>
       Function FillByTempItemID(ByVal dataSet As iTempItemDataSet, ByVal tempItemID As Long) As Boolean

       Function Fill(ByVal dataSet As iTempItemDataSet) As Integer

       Function Fill(ByVal dataSet As iTempItemDataSet, ByVal tempItemID As Long) As Integer

   End Interface

   ''' <summary>
   ''' Summary for IiTempPickDAO
   ''' </summary>
Public Interface IiTempPickDataAdapter


       Function Update(ByVal dataSet As DataSet) As Integer

       ''' <summary>
       ''' Sizes the unfiltered FillPage of this contract; the tracking-filtered pages need
       ''' GetRecordCountByInventoryItemTrackingID instead.
       ''' </summary>
       Function GetRecordCount() As Integer

       Function FillPage(ByVal dataSet As iTempPickDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As DataSet) As Integer

       ''' <summary>
       ''' The key is a Long value type, so the signature cannot mark the filter as absent: passing
       ''' Nothing here gives 0, which is sent like any other key value.
       ''' </summary>
       Function GetRecordCountByInventoryItemTrackingID(ByVal inventoryItemTrackingID As Long) As Integer

       ''' <summary>
       ''' Uses the argument order shared by every tracking-filtered page call in the Ii contracts:
       ''' dataset, key, startRow, maxRows.
       ''' </summary>
       Function FillPageByInventoryItemTrackingID(ByVal dataSet As iTempPickDataSet, ByVal inventoryItemTrackingID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function FillByInventoryItemTrackingID(ByVal dataSet As iTempPickDataSet, ByVal inventoryItemTrackingID As Long) As Integer

       ''' <summary>
       ''' Boolean lookup by tempPickID, the same Long key the two-argument Fill below accepts.
       ''' </summary>
       Function FillByTempPickID(ByVal dataSet As iTempPickDataSet, ByVal tempPickID As Long) As Boolean

       Function Fill(ByVal dataSet As iTempPickDataSet) As Integer

       Function Fill(ByVal dataSet As iTempPickDataSet, ByVal tempPickID As Long) As Integer

   End Interface


   ''' <summary>
   ''' Summary for IiTransactionDAO
   ''' </summary>
Public Interface IiTransactionDataAdapter


       ''' <summary>
       ''' Update takes only the dataset, with no key or filter argument, unlike the three filtered
       ''' read groups below.
       ''' </summary>
       Function Update(ByVal dataSet As DataSet) As Integer

       Function GetRecordCount() As Integer

       Function FillPage(ByVal dataSet As iTransactionDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As DataSet) As Integer

       ''' <summary>
       ''' First of three filter groups in this contract, each made of a count, a paged fill and a
       ''' full fill sharing one Long key: inventoryItemTrackingID here, then contactID, then
       ''' iTransactionTypeID.
       ''' </summary>
       Function GetRecordCountByInventoryItemTrackingID(ByVal inventoryItemTrackingID As Long) As Integer

       Function FillPageByInventoryItemTrackingID(ByVal dataSet As iTransactionDataSet, ByVal inventoryItemTrackingID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function FillByInventoryItemTrackingID(ByVal dataSet As iTransactionDataSet, ByVal inventoryItemTrackingID As Long) As Integer

       ''' <summary>
       ''' contactID group; keep the same contactID across the count and page calls so both describe
       ''' one filtered set.
       ''' </summary>
       Function GetRecordCountByContactID(ByVal contactID As Long) As Integer

       ''' <summary>
       ''' Has the same parameter shape as the other two page calls, so picking the wrong method
       ''' name, such as ByContactID instead of ByiTransactionTypeID, still compiles with the value
       ''' applied to a different key.
       ''' </summary>
       Function FillPageByContactID(ByVal dataSet As iTransactionDataSet, ByVal contactID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function FillByContactID(ByVal dataSet As iTransactionDataSet, ByVal contactID As Long) As Integer

       ''' <summary>
       ''' iTransactionTypeID is Long here, the same type as the key of
       ''' IiTransactionTypeDataAdapter.FillByiTransactionTypeID, so an ID read through one contract
       ''' can be passed to the other without conversion.
       ''' </summary>
       Function GetRecordCountByiTransactionTypeID(ByVal iTransactionTypeID As Long) As Integer

       Function FillPageByiTransactionTypeID(ByVal dataSet As iTransactionDataSet, ByVal iTransactionTypeID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function FillByiTransactionTypeID(ByVal dataSet As iTransactionDataSet, ByVal iTransactionTypeID As Long) As Integer

       ''' <summary>
       ''' The lowercase i belongs to the name iTransactionID. This lookup returns Boolean, unlike
       ''' Fill(ds, iTransactionID) below, which takes the same arguments.
       ''' </summary>
       Function FillByiTransactionID(ByVal dataSet As iTransactionDataSet, ByVal iTransactionID As Long) As Boolean

       Function Fill(ByVal dataSet As iTransactionDataSet) As Integer

       Function Fill(ByVal dataSet As iTransactionDataSet, ByVal iTransactionID As Long) As Integer

   End Interface


   ''' <summary>
   ''' Summary for IiTransactionTypeDAO
   ''' </summary>
Public Interface IiTransactionTypeDataAdapter


       ''' <summary>
       ''' This contract has no filtered groups at all: only Update, the unfiltered count, page and
       ''' fills, and the single-key lookup.
       ''' </summary>
       Function Update(ByVal dataSet As DataSet) As Integer

       Function GetRecordCount() As Integer

       Function FillPage(ByVal dataSet As iTransactionTypeDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As DataSet) As Integer

       ''' <summary>
       ''' Boolean lookup by the type key; Fill(ds, iTransactionTypeID) below takes the same
       ''' arguments and returns Integer.
       ''' </summary>
       Function FillByiTransactionTypeID(ByVal dataSet As iTransactionTypeDataSet, ByVal iTransactionTypeID As Long) As Boolean

       Function Fill(ByVal dataSet As iTransactionTypeDataSet) As Integer

       Function Fill(ByVal dataSet As iTransactionTypeDataSet, ByVal iTransactionTypeID As Long) As Integer

   End Interface


   ''' <summary>
   ''' Summary for IiTransferDAO
   ''' </summary>
Public Interface IiTransferDataAdapter


       Function Update(ByVal dataSet As DataSet) As Integer

       Function GetRecordCount() As Integer

       ''' <summary>
       ''' Typed paging with startRow before maxRows, the order used by every FillPage in this file.
       ''' </summary>
       Function FillPage(ByVal dataSet As iTransferDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As DataSet) As Integer

       ''' <summary>
       ''' Matches the tracking group in IiTempPickDataAdapter argument for argument, differing only
       ''' in the dataset type that the page and fill members accept.
       ''' </summary>
       Function GetRecordCountByInventoryItemTrackingID(ByVal inventoryItemTrackingID As Long) As Integer

       Function FillPageByInventoryItemTrackingID(ByVal dataSet As iTransferDataSet, ByVal inventoryItemTrackingID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function FillByInventoryItemTrackingID(ByVal dataSet As iTransferDataSet, ByVal inventoryItemTrackingID As Long) As Integer

       ''' <summary>
       ''' Boolean lookup by transferID, the same Long key the two-argument Fill below accepts.
       ''' </summary>
       Function FillByTransferID(ByVal dataSet As iTransferDataSet, ByVal transferID As Long) As Boolean

       Function Fill(ByVal dataSet As iTransferDataSet) As Integer

       Function Fill(ByVal dataSet As iTransferDataSet, ByVal transferID As Long) As Integer

   End Interface

   ''' <summary>
   ''' Summary for IiUserContactDAO
   ''' </summary>
Public Interface IiUserContactDataAdapter

       Function Update(ByVal dataSet As DataSet) As Integer

       Function GetRecordCount() As Integer

       Function FillPage(ByVal dataSet As iUserContactDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As DataSet) As Integer

       ''' <summary>
       ''' The userID group is this contract's only filter. The count takes userID alone, and the
       ''' paged and full fills take it directly after the dataset.
       ''' </summary>
       Function GetRecordCountByUserID(ByVal userID As Long) As Integer

       ''' <summary>
       ''' startRow and maxRows follow userID; an Integer in the userID slot widens silently, so
       ''' argument order is not checked by the compiler.
       ''' </summary>
       Function FillPageByUserID(ByVal dataSet As iUserContactDataSet, ByVal userID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function FillByUserID(ByVal dataSet As iUserContactDataSet, ByVal userID As Long) As Integer

       ''' <summary>
       ''' Looks up by userContactID, a different Long from the userID filter above; the compiler
       ''' cannot tell the two apart.
       ''' </summary>
       Function FillByUserContactID(ByVal dataSet As iUserContactDataSet, ByVal userContactID As Long) As Boolean

       Function Fill(ByVal dataSet As iUserContactDataSet) As Integer

       Function Fill(ByVal dataSet As iUserContactDataSet, ByVal userContactID As Long) As Integer

   End Interface


   ''' <summary>
   ''' Summary for IsAssetTypeStringReturnDAO
   ''' </summary>
   Public Interface IsAssetTypeStringReturnDataAdapter
       ''' <summary>
       ''' Filter is a read-write String property found on every Is and Ivw contract and on no Ii
       ''' one; the contract does not tie it to any particular Fill or FillPage overload.
       ''' </summary>
       Property Filter() As String
       ''' <summary>
       ''' Typed paged read with no asset-type argument. It is one of three FillPage overloads here,
       ''' told apart by argument count and by the dataset's declared type.
       ''' </summary>
       Function FillPage(ByVal dataSet As sAssetTypeStringReturnDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As sAssetTypeStringReturnDataSet) As Integer

       ''' <summary>
       ''' Plain-DataSet paging exists in every Is and Ivw contract but in no Ii one; a variable
       ''' declared As DataSet binds here even when it holds an sAssetTypeStringReturnDataSet.
       ''' </summary>
       Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As DataSet) As Integer

       ''' <summary>
       ''' intAssetTypeID is Integer, not Long as in the Ii contracts. Under Option Strict a Long
       ''' must be narrowed with CInt, which raises OverflowException above 2,147,483,647.
       ''' </summary>
       Function GetRecordCount(ByVal intAssetTypeID As Integer) As Integer

       ''' <summary>
       ''' FillPage(ds, 7, 0, 20) binds here with intAssetTypeID 7, while FillPage(ds, 0, 20) has
       ''' one fewer argument and binds to the unfiltered typed overload, so leaving out the ID
       ''' still compiles.
       ''' </summary>
       Function FillPage(ByVal dataSet As sAssetTypeStringReturnDataSet, ByVal intAssetTypeID As Integer, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       ''' <summary>
       ''' Distinguished from the one-argument typed Fill purely by the extra Integer, so Fill(ds)
       ''' and Fill(ds, id) reach different members.
       ''' </summary>
       Function Fill(ByVal dataSet As sAssetTypeStringReturnDataSet, ByVal intAssetTypeID As Integer) As Integer

   End Interface


   ''' <summary>
   ''' Summary for IsAssetViewDAO
   ''' </summary>
   Public Interface IsAssetViewDataAdapter
       ''' <summary>
       ''' Filter sits alongside eight explicit filter arguments on the filtered overloads below;
       ''' the interface does not say how the two combine.
       ''' </summary>
       Property Filter() As String
       Function FillPage(ByVal dataSet As sAssetViewDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As sAssetViewDataSet) As Integer

       Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As DataSet) As Integer

       ''' <summary>
       ''' Takes seven Strings and one Boolean. A Boolean cannot be left empty, and passing Nothing
       ''' gives False, so boolIsDisposed always carries a definite value.
       ''' </summary>
       Function GetRecordCount(ByVal strLocationName As String, ByVal strSiteName As String, ByVal strConditionDescription As String, ByVal strSerialNo As String, ByVal strDepartmentName As String, ByVal strCategoryDescription As String, ByVal strAssetNo As String, ByVal boolIsDisposed As Boolean) As Integer

       ''' <summary>
       ''' Ten arguments follow the dataset: the eight values of the count above in the same order,
       ''' then startRow and maxRows.
       ''' </summary>
       Function FillPage(ByVal dataSet As sAssetViewDataSet, ByVal strLocationName As String, ByVal strSiteName As String, ByVal strConditionDescription As String, ByVal strSerialNo As String, ByVal strDepartmentName As String, ByVal strCategoryDescription As String, ByVal strAssetNo As String, ByVal boolIsDisposed As Boolean, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As sAssetViewDataSet, ByVal strLocationName As String, ByVal strSiteName As String, ByVal strConditionDescription As String, ByVal strSerialNo As String, ByVal strDepartmentName As String, ByVal strCategoryDescription As String, ByVal strAssetNo As String, ByVal boolIsDisposed As Boolean) As Integer

   End Interface


   ''' <summary>
   ''' Summary for IsAttachmentDAO
   ''' </summary>
   Public Interface IsAttachmentDataAdapter
       ''' <summary>
       ''' Here Filter is the only filtering member, since no count or fill overload in this
       ''' contract takes filter arguments.
       ''' </summary>
       Property Filter() As String
       ''' <summary>
       ''' The argument-free count is the only count this contract offers, so it sizes both the
       ''' typed and the plain-DataSet FillPage below.
       ''' </summary>
       Function GetRecordCount() As Integer

       Function FillPage(ByVal dataSet As sAttachmentDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As sAttachmentDataSet) As Integer

       Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As DataSet) As Integer

   End Interface


   ''' <summary>
   ''' Summary for IsCheckedOutDAO
   ''' </summary>
   Public Interface IsCheckedOutDataAdapter
       Property Filter() As String
       Function FillPage(ByVal dataSet As sCheckedOutDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As sCheckedOutDataSet) As Integer

       Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As DataSet) As Integer

       ''' <summary>
       ''' Uses the same parameter list, in the same order, as
       ''' IsMaintenanceEntryDataAdapter.GetRecordCount. The asset-view order differs, with
       ''' strConditionDescription third and strSerialNo fourth, so arguments copied between those
       ''' contracts must be reordered.
       ''' </summary>
       Function GetRecordCount(ByVal strLocationName As String, ByVal strSiteName As String, ByVal strSerialNo As String, ByVal strDepartmentName As String, ByVal strCategoryDescription As String, ByVal strAssetNo As String, ByVal strAssetTypeDescription As String, ByVal boolIsCheckedOut As Boolean) As Integer

       ''' <summary>
       ''' With seven adjacent String parameters, any two can be swapped without a compile error;
       ''' named arguments such as strSerialNo:= keep each value in its slot.
       ''' </summary>
       Function FillPage(ByVal dataSet As sCheckedOutDataSet, ByVal strLocationName As String, ByVal strSiteName As String, ByVal strSerialNo As String, ByVal strDepartmentName As String, ByVal strCategoryDescription As String, ByVal strAssetNo As String, ByVal strAssetTypeDescription As String, ByVal boolIsCheckedOut As Boolean, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       ''' <summary>
       ''' Unpaged form of the call above with the same eight filter values and no startRow or
       ''' maxRows.
       ''' </summary>
       Function Fill(ByVal dataSet As sCheckedOutDataSet, ByVal strLocationName As String, ByVal strSiteName As String, ByVal strSerialNo As String, ByVal strDepartmentName As String, ByVal strCategoryDescription As String, ByVal strAssetNo As String, ByVal strAssetTypeDescription As String, ByVal boolIsCheckedOut As Boolean) As Integer

   End Interface


   ''' <summary>
   ''' Summary for IsCompaniesDAO
   ''' </summary>
   Public Interface IsCompaniesDataAdapter
       Property Filter() As String
       Function FillPage(ByVal dataSet As sCompaniesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As sCompaniesDataSet) As Integer

       Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As DataSet) As Integer

       ''' <summary>
       ''' Two String filters, code then name; neither is declared Optional, so both must be
       ''' supplied.
       ''' </summary>
       Function GetRecordCount(ByVal strCode As String, ByVal strName As String) As Integer

       ''' <summary>
       ''' Code and name come before the paging pair; both are String, so their order is not checked
       ''' by the compiler.
       ''' </summary>
       Function FillPage(ByVal dataSet As sCompaniesDataSet, ByVal strCode As String, ByVal strName As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As sCompaniesDataSet, ByVal strCode As String, ByVal strName As String) As Integer

   End Interface


   ''' <summary>
   ''' Summary for IsDisposeDAO
   ''' </summary>
   Public Interface IsDisposeDataAdapter
       Property Filter() As String
       Function FillPage(ByVal dataSet As sDisposeDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As sDisposeDataSet) As Integer

       Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As DataSet) As Integer

       ''' <summary>
       ''' Parameter list identical to IsAssetViewDataAdapter.GetRecordCount, so the same eight
       ''' values can be passed to both; only the dataset types on FillPage and Fill differ.
       ''' </summary>
       Function GetRecordCount(ByVal strLocationName As String, ByVal strSiteName As String, ByVal strConditionDescription As String, ByVal strSerialNo As String, ByVal strDepartmentName As String, ByVal strCategoryDescription As String, ByVal strAssetNo As String, ByVal boolIsDisposed As Boolean) As Integer

       Function FillPage(ByVal dataSet As sDisposeDataSet, ByVal strLocationName As String, ByVal strSiteName As String, ByVal strConditionDescription As String, ByVal strSerialNo As String, ByVal strDepartmentName As String, ByVal strCategoryDescription As String, ByVal strAssetNo As String, ByVal boolIsDisposed As Boolean, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       ''' <summary>
       ''' Filtered full fill taking the same eight values as the count above, typed on
       ''' sDisposeDataSet.
       ''' </summary>
       Function Fill(ByVal dataSet As sDisposeDataSet, ByVal strLocationName As String, ByVal strSiteName As String, ByVal strConditionDescription As String, ByVal strSerialNo As String, ByVal strDepartmentName As String, ByVal strCategoryDescription As String, ByVal strAssetNo As String, ByVal boolIsDisposed As Boolean) As Integer

   End Interface


   ''' <summary>
   ''' Summary for IsLogonDAO
   ''' </summary>
   Public Interface IsLogonDataAdapter
       Property Filter() As String
       Function FillPage(ByVal dataSet As sLogonDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As sLogonDataSet) As Integer

       Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As DataSet) As Integer

       ''' <summary>
       ''' Takes a name, a password and an active flag, the same three values the filtered FillPage
       ''' and Fill below take ahead of their own extra arguments.
       ''' </summary>
       Function GetRecordCount(ByVal strName As String, ByVal strPassword As String, ByVal blnIsActive As Boolean) As Integer

       Function FillPage(ByVal dataSet As sLogonDataSet, ByVal strName As String, ByVal strPassword As String, ByVal blnIsActive As Boolean, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       ''' <summary>
       ''' The Boolean blnIsActive has no overload that omits it, so every filtered fill in this
       ''' contract states an active value.
       ''' </summary>
       Function Fill(ByVal dataSet As sLogonDataSet, ByVal strName As String, ByVal strPassword As String, ByVal blnIsActive As Boolean) As Integer

   End Interface


   ''' <summary>
   ''' Summary for IsMaintenanceDAO
   ''' </summary>
   Public Interface IsMaintenanceDataAdapter
       Property Filter() As String
       Function FillPage(ByVal dataSet As sMaintenanceDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As sMaintenanceDataSet) As Integer

       Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As DataSet) As Integer

       ''' <summary>
       ''' The only filter is intOccursID, so the count, FillPage and Fill for one value differ only
       ''' in their paging arguments.
       ''' </summary>
       Function GetRecordCount(ByVal intOccursID As Integer) As Integer

       ''' <summary>
       ''' intOccursID precedes startRow and maxRows; all three are Integer, so a positional slip
       ''' among them compiles without complaint.
       ''' </summary>
       Function FillPage(ByVal dataSet As sMaintenanceDataSet, ByVal intOccursID As Integer, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As sMaintenanceDataSet, ByVal intOccursID As Integer) As Integer

   End Interface


   ''' <summary>
   ''' Summary for IsMaintenanceEntryDAO
   ''' </summary>
   Public Interface IsMaintenanceEntryDataAdapter
       Property Filter() As String
       Function FillPage(ByVal dataSet As sMaintenanceEntryDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As sMaintenanceEntryDataSet) As Integer

       Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As DataSet) As Integer

       ''' <summary>
       ''' Identical list to IsCheckedOutDataAdapter.GetRecordCount, including boolIsCheckedOut as
       ''' the last filter.
       ''' </summary>
       Function GetRecordCount(ByVal strLocationName As String, ByVal strSiteName As String, ByVal strSerialNo As String, ByVal strDepartmentName As String, ByVal strCategoryDescription As String, ByVal strAssetNo As String, ByVal strAssetTypeDescription As String, ByVal boolIsCheckedOut As Boolean) As Integer

       ''' <summary>
       ''' Paging pair appended after boolIsCheckedOut, in the same order as in the checked-out
       ''' contract.
       ''' </summary>
       Function FillPage(ByVal dataSet As sMaintenanceEntryDataSet, ByVal strLocationName As String, ByVal strSiteName As String, ByVal strSerialNo As String, ByVal strDepartmentName As String, ByVal strCategoryDescription As String, ByVal strAssetNo As String, ByVal strAssetTypeDescription As String, ByVal boolIsCheckedOut As Boolean, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As sMaintenanceEntryDataSet, ByVal strLocationName As String, ByVal strSiteName As String, ByVal strSerialNo As String, ByVal strDepartmentName As String, ByVal strCategoryDescription As String, ByVal strAssetNo As String, ByVal strAssetTypeDescription As String, ByVal boolIsCheckedOut As Boolean) As Integer

   End Interface


   ''' <summary>
   ''' Summary for IsMoveDAO
   ''' </summary>
   Public Interface IsMoveDataAdapter
       Property Filter() As String
       Function FillPage(ByVal dataSet As sMoveDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As sMoveDataSet) As Integer

       Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As DataSet) As Integer

       ''' <summary>
       ''' Seven String filters and no Boolean, unlike the checked-out and maintenance-entry lists
       ''' that otherwise begin the same way; any added filter has to go into all three members to
       ''' keep the count and the pages aligned.
       ''' </summary>
       Function GetRecordCount(ByVal strLocationName As String, ByVal strSiteName As String, ByVal strSerialNo As String, ByVal strDepartmentName As String, ByVal strCategoryDescription As String, ByVal strAssetNo As String, ByVal strAssetTypeDescription As String) As Integer

       ''' <summary>
       ''' startRow and maxRows follow strAssetTypeDescription directly.
       ''' </summary>
       Function FillPage(ByVal dataSet As sMoveDataSet, ByVal strLocationName As String, ByVal strSiteName As String, ByVal strSerialNo As String, ByVal strDepartmentName As String, ByVal strCategoryDescription As String, ByVal strAssetNo As String, ByVal strAssetTypeDescription As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As sMoveDataSet, ByVal strLocationName As String, ByVal strSiteName As String, ByVal strSerialNo As String, ByVal strDepartmentName As String, ByVal strCategoryDescription As String, ByVal strAssetNo As String, ByVal strAssetTypeDescription As String) As Integer

   End Interface


   ''' <summary>
   ''' Summary for IsNonEmployeeDAO
   ''' </summary>
   Public Interface IsNonEmployeeDataAdapter
       Property Filter() As String
       Function FillPage(ByVal dataSet As sNonEmployeeDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As sNonEmployeeDataSet) As Integer

       Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As DataSet) As Integer

       ''' <summary>
       ''' Integer company key, the same type as intCompanyID in the address, contact-assigned-to
       ''' and company-info-contacts contracts, so one company value can be passed to all four
       ''' without conversion.
       ''' </summary>
       Function GetRecordCount(ByVal intCompanyId As Integer) As Integer

       ''' <summary>
       ''' Company-filtered paging; because the key is Integer like startRow and maxRows, a shifted
       ''' argument still compiles.
       ''' </summary>
       Function FillPage(ByVal dataSet As sNonEmployeeDataSet, ByVal intCompanyId As Integer, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As sNonEmployeeDataSet, ByVal intCompanyId As Integer) As Integer

   End Interface

   ''' <summary>
   ''' Summary for IvwAddressDAO
   ''' </summary>
   Public Interface IvwAddressDataAdapter
       Property Filter() As String
       Function FillPage(ByVal dataSet As vwAddressDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As vwAddressDataSet) As Integer

       Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As DataSet) As Integer

       ''' <summary>
       ''' Address count for one intCompanyID; pass the same value to the filtered FillPage so the
       ''' count and the pages agree.
       ''' </summary>
       Function GetRecordCount(ByVal intCompanyID As Integer) As Integer

       ''' <summary>
       ''' FillPage(ds, 3, 0, 20) binds here, while FillPage(ds, 0, 20) reaches the unfiltered typed
       ''' overload; the argument count alone selects the filter.
       ''' </summary>
       Function FillPage(ByVal dataSet As vwAddressDataSet, ByVal intCompanyID As Integer, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As vwAddressDataSet, ByVal intCompanyID As Integer) As Integer

   End Interface


   ''' <summary>
   ''' Summary for IvwAddressTypeByNameDAO
   ''' </summary>
   Public Interface IvwAddressTypeByNameDataAdapter
       Property Filter() As String
       Function FillPage(ByVal dataSet As vwAddressTypeByNameDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As vwAddressTypeByNameDataSet) As Integer

       Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As DataSet) As Integer

       ''' <summary>
       ''' Single String filter strName; a Nothing argument compiles, and the contract does not say
       ''' how an implementation treats it.
       ''' </summary>
       Function GetRecordCount(ByVal strName As String) As Integer

       Function FillPage(ByVal dataSet As vwAddressTypeByNameDataSet, ByVal strName As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As vwAddressTypeByNameDataSet, ByVal strName As String) As Integer

   End Interface


   ''' <summary>
   ''' Summary for IvwAddressTypesDAO
   ''' </summary>
   Public Interface IvwAddressTypesDataAdapter
       Property Filter() As String
       Function FillPage(ByVal dataSet As vwAddressTypesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As vwAddressTypesDataSet) As Integer

       Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As DataSet) As Integer

       ''' <summary>
       ''' Filters on strAddressType alone; the paged and full fills below take the same single
       ''' String.
       ''' </summary>
       Function GetRecordCount(ByVal strAddressType As String) As Integer

       Function FillPage(ByVal dataSet As vwAddressTypesDataSet, ByVal strAddressType As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As vwAddressTypesDataSet, ByVal strAddressType As String) As Integer

   End Interface


   ''' <summary>
   ''' Summary for IvwAssemblyItemsByAssemblyIDItemIDDAO
   ''' </summary>
   Public Interface IvwAssemblyItemsByAssemblyIDItemIDDataAdapter
       Property Filter() As String
       Function FillPage(ByVal dataSet As vwAssemblyItemsByAssemblyIDItemIDDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As vwAssemblyItemsByAssemblyIDItemIDDataSet) As Integer

       Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As DataSet) As Integer

       ''' <summary>
       ''' Two Long keys, assembly first and item second; swapping them compiles because both are
       ''' Long, so named arguments such as longItemID:= guard the order.
       ''' </summary>
       Function GetRecordCount(ByVal longAssemblyID As Long, ByVal longItemID As Long) As Integer

       ''' <summary>
       ''' Both keys come before startRow and maxRows, giving five arguments after the dataset.
       ''' </summary>
       Function FillPage(ByVal dataSet As vwAssemblyItemsByAssemblyIDItemIDDataSet, ByVal longAssemblyID As Long, ByVal longItemID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As vwAssemblyItemsByAssemblyIDItemIDDataSet, ByVal longAssemblyID As Long, ByVal longItemID As Long) As Integer

   End Interface


   ''' <summary>
   ''' Summary for IvwAssemblyKitItemByAssemblyKitIDItemIDDAO
   ''' </summary>
   Public Interface IvwAssemblyKitItemByAssemblyKitIDItemIDDataAdapter
       Property Filter() As String
       Function FillPage(ByVal dataSet As vwAssemblyKitItemByAssemblyKitIDItemIDDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As vwAssemblyKitItemByAssemblyKitIDItemIDDataSet) As Integer

       Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As DataSet) As Integer

       ''' <summary>
       ''' Same two-key pattern as the assembly-items contract but with longAssemblyKitID first;
       ''' these keys are Long, unlike the Integer IDs in most other Is and Ivw contracts.
       ''' </summary>
       Function GetRecordCount(ByVal longAssemblyKitID As Long, ByVal longItemID As Long) As Integer

       Function FillPage(ByVal dataSet As vwAssemblyKitItemByAssemblyKitIDItemIDDataSet, ByVal longAssemblyKitID As Long, ByVal longItemID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As vwAssemblyKitItemByAssemblyKitIDItemIDDataSet, ByVal longAssemblyKitID As Long, ByVal longItemID As Long) As Integer

   End Interface

   ''' <summary>
   ''' Summary for IvwAssemblyKitItemDAO
   ''' </summary>
   Public Interface IvwAssemblyKitItemDataAdapter
       Property Filter() As String
       Function FillPage(ByVal dataSet As vwAssemblyKitItemDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As vwAssemblyKitItemDataSet) As Integer

       Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As DataSet) As Integer

       ''' <summary>
       ''' Takes just longAssemblyKitID, dropping the item key used by the two-key kit contract
       ''' above.
       ''' </summary>
       Function GetRecordCount(ByVal longAssemblyKitID As Long) As Integer

       Function FillPage(ByVal dataSet As vwAssemblyKitItemDataSet, ByVal longAssemblyKitID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As vwAssemblyKitItemDataSet, ByVal longAssemblyKitID As Long) As Integer

   End Interface


   ''' <summary>
   ''' Summary for IvwCategoryByNameDAO
   ''' </summary>
   Public Interface IvwCategoryByNameDataAdapter
       Property Filter() As String
       Function FillPage(ByVal dataSet As vwCategoryByNameDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As vwCategoryByNameDataSet) As Integer

       Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As DataSet) As Integer

       ''' <summary>
       ''' One String filter, strName, shared by the count, the paged fill and the full fill below.
       ''' </summary>
       Function GetRecordCount(ByVal strName As String) As Integer

       Function FillPage(ByVal dataSet As vwCategoryByNameDataSet, ByVal strName As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As vwCategoryByNameDataSet, ByVal strName As String) As Integer

   End Interface


   ''' <summary>
   ''' Summary for IvwCategoryDAO
   ''' </summary>
   Public Interface IvwCategoryDataAdapter
       Property Filter() As String
       ''' <summary>
       ''' Like the CommsAssetType, CommsContacts, CommsLocation and CompanyTypes contracts, this
       ''' one has only the argument-free count, so Filter is its only other input.
       ''' </summary>
       Function GetRecordCount() As Integer

       Function FillPage(ByVal dataSet As vwCategoryDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As vwCategoryDataSet) As Integer

       Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As DataSet) As Integer

   End Interface


   ''' <summary>
   ''' Summary for IvwCommsAssetDAO
   ''' </summary>
   Public Interface IvwCommsAssetDataAdapter
       Property Filter() As String
       Function FillPage(ByVal dataSet As vwCommsAssetDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As vwCommsAssetDataSet) As Integer

       Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As DataSet) As Integer

       ''' <summary>
       ''' Four String codes for site, location, department and asset type, in that order across the
       ''' count, FillPage and Fill.
       ''' </summary>
       Function GetRecordCount(ByVal strSiteCode As String, ByVal strLocationCode As String, ByVal strDepartmentCode As String, ByVal strAssetTypeCode As String) As Integer

       ''' <summary>
       ''' The four codes come first, then startRow and maxRows; named arguments keep the four
       ''' String codes from being swapped.
       ''' </summary>
       Function FillPage(ByVal dataSet As vwCommsAssetDataSet, ByVal strSiteCode As String, ByVal strLocationCode As String, ByVal strDepartmentCode As String, ByVal strAssetTypeCode As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As vwCommsAssetDataSet, ByVal strSiteCode As String, ByVal strLocationCode As String, ByVal strDepartmentCode As String, ByVal strAssetTypeCode As String) As Integer

   End Interface


   ''' <summary>
   ''' Summary for IvwCommsAssetTypeDAO
   ''' </summary>
   Public Interface IvwCommsAssetTypeDataAdapter
       Property Filter() As String
       ''' <summary>
       ''' The argument-free count here pairs with both FillPage overloads below, typed and plain.
       ''' </summary>
       Function GetRecordCount() As Integer

       Function FillPage(ByVal dataSet As vwCommsAssetTypeDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As vwCommsAssetTypeDataSet) As Integer

       Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As DataSet) As Integer

   End Interface


   ''' <summary>
   ''' Summary for IvwCommsContactsDAO
   ''' </summary>
   Public Interface IvwCommsContactsDataAdapter
       Property Filter() As String
       ''' <summary>
       ''' No filter arguments anywhere in this contract; the count and fills differ only in dataset
       ''' type and paging.
       ''' </summary>
       Function GetRecordCount() As Integer

       Function FillPage(ByVal dataSet As vwCommsContactsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As vwCommsContactsDataSet) As Integer

       Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As DataSet) As Integer

   End Interface


   ''' <summary>
   ''' Summary for IvwCommsLocationDAO
   ''' </summary>
   Public Interface IvwCommsLocationDataAdapter
       Property Filter() As String
       ''' <summary>
       ''' Same unfiltered shape as the other Comms contracts, with vwCommsLocationDataSet as the
       ''' typed dataset.
       ''' </summary>
       Function GetRecordCount() As Integer

       Function FillPage(ByVal dataSet As vwCommsLocationDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As vwCommsLocationDataSet) As Integer

       Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As DataSet) As Integer

   End Interface


   ''' <summary>
   ''' Summary for IvwCompaniesDAO
   ''' </summary>
   Public Interface IvwCompaniesDataAdapter
       Property Filter() As String
       Function FillPage(ByVal dataSet As vwCompaniesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As vwCompaniesDataSet) As Integer

       Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As DataSet) As Integer

       ''' <summary>
       ''' Three Strings then two Booleans, blnIsActive before blnShow; swapping the two flags
       ''' compiles, so positional calls must keep that order.
       ''' </summary>
       Function GetRecordCount(ByVal strCode As String, ByVal strName As String, ByVal strCompanyType As String, ByVal blnIsActive As Boolean, ByVal blnShow As Boolean) As Integer

       ''' <summary>
       ''' Five filter values, then the paging pair; the full fill below takes the same five without
       ''' paging.
       ''' </summary>
       Function FillPage(ByVal dataSet As vwCompaniesDataSet, ByVal strCode As String, ByVal strName As String, ByVal strCompanyType As String, ByVal blnIsActive As Boolean, ByVal blnShow As Boolean, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As vwCompaniesDataSet, ByVal strCode As String, ByVal strName As String, ByVal strCompanyType As String, ByVal blnIsActive As Boolean, ByVal blnShow As Boolean) As Integer

   End Interface


   ''' <summary>
   ''' Summary for IvwCompanyByCodeDAO
   ''' </summary>
   Public Interface IvwCompanyByCodeDataAdapter
       Property Filter() As String
       Function FillPage(ByVal dataSet As vwCompanyByCodeDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As vwCompanyByCodeDataSet) As Integer

       Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As DataSet) As Integer

       ''' <summary>
       ''' Single String filter strCode; the typed paged and full fills below take the same value.
       ''' </summary>
       Function GetRecordCount(ByVal strCode As String) As Integer

       Function FillPage(ByVal dataSet As vwCompanyByCodeDataSet, ByVal strCode As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As vwCompanyByCodeDataSet, ByVal strCode As String) As Integer

   End Interface


   ''' <summary>
   ''' Summary for IvwCompanyByCompanyNameCompanyTypeDAO
   ''' </summary>
   Public Interface IvwCompanyByCompanyNameCompanyTypeDataAdapter
       Property Filter() As String
       Function FillPage(ByVal dataSet As vwCompanyByCompanyNameCompanyTypeDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As vwCompanyByCompanyNameCompanyTypeDataSet) As Integer

       Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As DataSet) As Integer

       ''' <summary>
       ''' strName then strType; both are String, so their order is not checked by the compiler.
       ''' </summary>
       Function GetRecordCount(ByVal strName As String, ByVal strType As String) As Integer

       Function FillPage(ByVal dataSet As vwCompanyByCompanyNameCompanyTypeDataSet, ByVal strName As String, ByVal strType As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As vwCompanyByCompanyNameCompanyTypeDataSet, ByVal strName As String, ByVal strType As String) As Integer

   End Interface


   ''' <summary>
   ''' Summary for IvwCompanyByCompanyNameDAO
   ''' </summary>
   Public Interface IvwCompanyByCompanyNameDataAdapter
       Property Filter() As String
       Function FillPage(ByVal dataSet As vwCompanyByCompanyNameDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As vwCompanyByCompanyNameDataSet) As Integer

       Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As DataSet) As Integer

       ''' <summary>
       ''' Filters on strCompanyName alone, a single String shared with the filtered FillPage and
       ''' Fill below.
       ''' </summary>
       Function GetRecordCount(ByVal strCompanyName As String) As Integer

       Function FillPage(ByVal dataSet As vwCompanyByCompanyNameDataSet, ByVal strCompanyName As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As vwCompanyByCompanyNameDataSet, ByVal strCompanyName As String) As Integer

   End Interface


   ''' <summary>
   ''' Summary for IvwCompanyByCompanyTypeDataSetDAO
   ''' </summary>
   Public Interface IvwCompanyByCompanyTypeDataSetDataAdapter
       Property Filter() As String
       Function FillPage(ByVal dataSet As vwCompanyByCompanyTypeDataSetDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As vwCompanyByCompanyTypeDataSetDataSet) As Integer

       Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As DataSet) As Integer

       ''' <summary>
       ''' The dataset type name ends in DataSetDataSet; the filtered overloads take it together
       ''' with one String, strCompanyTypeName.
       ''' </summary>
       Function GetRecordCount(ByVal strCompanyTypeName As String) As Integer

       Function FillPage(ByVal dataSet As vwCompanyByCompanyTypeDataSetDataSet, ByVal strCompanyTypeName As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As vwCompanyByCompanyTypeDataSetDataSet, ByVal strCompanyTypeName As String) As Integer

   End Interface


   ''' <summary>
   ''' Summary for IvwCompanyInfoContactsDAO
   ''' </summary>
   Public Interface IvwCompanyInfoContactsDataAdapter
       Property Filter() As String
       Function FillPage(ByVal dataSet As vwCompanyInfoContactsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As vwCompanyInfoContactsDataSet) As Integer

       Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As DataSet) As Integer

       ''' <summary>
       ''' Integer company key plus blnActive; the contract declares no filtered overload without
       ''' blnActive, so it must always be given.
       ''' </summary>
       Function GetRecordCount(ByVal intCompanyID As Integer, ByVal blnActive As Boolean) As Integer

       Function FillPage(ByVal dataSet As vwCompanyInfoContactsDataSet, ByVal intCompanyID As Integer, ByVal blnActive As Boolean, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As vwCompanyInfoContactsDataSet, ByVal intCompanyID As Integer, ByVal blnActive As Boolean) As Integer

   End Interface

   ''' <summary>
   ''' Summary for IvwCompanyTypeByNameDAO
   ''' </summary>
   Public Interface IvwCompanyTypeByNameDataAdapter
       Property Filter() As String
       Function FillPage(ByVal dataSet As vwCompanyTypeByNameDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As vwCompanyTypeByNameDataSet) As Integer

       Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As DataSet) As Integer

       ''' <summary>
       ''' Single String filter strName, the same shape as the address-type and category by-name
       ''' contracts.
       ''' </summary>
       Function GetRecordCount(ByVal strName As String) As Integer

       Function FillPage(ByVal dataSet As vwCompanyTypeByNameDataSet, ByVal strName As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As vwCompanyTypeByNameDataSet, ByVal strName As String) As Integer

   End Interface


   ''' <summary>
   ''' Summary for IvwCompanyTypesDAO
   ''' </summary>
   Public Interface IvwCompanyTypesDataAdapter
       Property Filter() As String
       ''' <summary>
       ''' Argument-free count for the unfiltered company-type listing; it sizes both FillPage
       ''' overloads below.
       ''' </summary>
       Function GetRecordCount() As Integer

       Function FillPage(ByVal dataSet As vwCompanyTypesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As vwCompanyTypesDataSet) As Integer

       Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As DataSet) As Integer

   End Interface


   ''' <summary>
   ''' Summary for IvwConditionDAO
   ''' </summary>
   Public Interface IvwConditionDataAdapter
       Property Filter() As String
       Function FillPage(ByVal dataSet As vwConditionDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As vwConditionDataSet) As Integer

       Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As DataSet) As Integer

       ''' <summary>
       ''' strDescription plus boolIsActive, the same String-then-Boolean order used by the filtered
       ''' page and fill below.
       ''' </summary>
       Function GetRecordCount(ByVal strDescription As String, ByVal boolIsActive As Boolean) As Integer

       Function FillPage(ByVal dataSet As vwConditionDataSet, ByVal strDescription As String, ByVal boolIsActive As Boolean, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As vwConditionDataSet, ByVal strDescription As String, ByVal boolIsActive As Boolean) As Integer

   End Interface


   ''' <summary>
   ''' Summary for IvwConfigurationsDAO
   ''' </summary>
   Public Interface IvwConfigurationsDataAdapter
       Property Filter() As String
       Function FillPage(ByVal dataSet As vwConfigurationsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As vwConfigurationsDataSet) As Integer

       Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As DataSet) As Integer

       ''' <summary>
       ''' Three String filters, strKey, strValue and strPC, in that order; all three must be passed
       ''' since none is Optional.
       ''' </summary>
       Function GetRecordCount(ByVal strKey As String, ByVal strValue As String, ByVal strPC As String) As Integer

       Function FillPage(ByVal dataSet As vwConfigurationsDataSet, ByVal strKey As String, ByVal strValue As String, ByVal strPC As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As vwConfigurationsDataSet, ByVal strKey As String, ByVal strValue As String, ByVal strPC As String) As Integer

   End Interface


   ''' <summary>
   ''' Summary for IvwContactAssignedToDAO
   ''' </summary>
   Public Interface IvwContactAssignedToDataAdapter
       Property Filter() As String
       Function FillPage(ByVal dataSet As vwContactAssignedToDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As vwContactAssignedToDataSet) As Integer

       Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As DataSet) As Integer

       ''' <summary>
       ''' Company filter as an Integer; pass the same intCompanyID to the count and to the filtered
       ''' FillPage below.
       ''' </summary>
       Function GetRecordCount(ByVal intCompanyID As Integer) As Integer

       Function FillPage(ByVal dataSet As vwContactAssignedToDataSet, ByVal intCompanyID As Integer, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As vwContactAssignedToDataSet, ByVal intCompanyID As Integer) As Integer

   End Interface

   ''' <summary>
   ''' Summary for IvwContactAttachmentDAO
   ''' </summary>
   Public Interface IvwContactAttachmentDataAdapter
       Property Filter() As String
       Function FillPage(ByVal dataSet As vwContactAttachmentDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As vwContactAttachmentDataSet) As Integer

       Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As DataSet) As Integer

       ''' <summary>
       ''' Filters by intContactAttachmentID, an Integer, so a Long attachment ID needs CInt first
       ''' under Option Strict.
       ''' </summary>
       Function GetRecordCount(ByVal intContactAttachmentID As Integer) As Integer

       Function FillPage(ByVal dataSet As vwContactAttachmentDataSet, ByVal intContactAttachmentID As Integer, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As vwContactAttachmentDataSet, ByVal intContactAttachmentID As Integer) As Integer

   End Interface

   ''' <summary>
   ''' Summary for IvwContactAttachmentTypeDAO
   ''' </summary>
   Public Interface IvwContactAttachmentTypeDataAdapter
       Property Filter() As String
       Function FillPage(ByVal dataSet As vwContactAttachmentTypeDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As vwContactAttachmentTypeDataSet) As Integer

       Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As DataSet) As Integer

       ''' <summary>
       ''' One String filter, strAttachmentTypeDescription, shared by this count and the filtered
       ''' fills below.
       ''' </summary>
       Function GetRecordCount(ByVal strAttachmentTypeDescription As String) As Integer

       Function FillPage(ByVal dataSet As vwContactAttachmentTypeDataSet, ByVal strAttachmentTypeDescription As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As vwContactAttachmentTypeDataSet, ByVal strAttachmentTypeDescription As String) As Integer

   End Interface


   ''' <summary>
   ''' Summary for IvwContactByCompanyTypeDAO
   ''' </summary>
   Public Interface IvwContactByCompanyTypeDataAdapter
       Property Filter() As String
       Function FillPage(ByVal dataSet As vwContactByCompanyTypeDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As vwContactByCompanyTypeDataSet) As Integer

       Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As DataSet) As Integer

       ''' <summary>
       ''' Filters on strCompanyType alone; the paged and full fills below take the same String.
       ''' </summary>
       Function GetRecordCount(ByVal strCompanyType As String) As Integer

       ''' <summary>
       ''' The typed dataset, strCompanyType, startRow and maxRows; FillPage(ds, 0, 20) without the
       ''' String reaches the unfiltered typed overload instead.
       ''' </summary>
       Function FillPage(ByVal dataSet As vwContactByCompanyTypeDataSet, ByVal strCompanyType As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

       Function Fill(ByVal dataSet As vwContactByCompanyTypeDataSet, ByVal strCompanyType As String) As Integer

   End Interface
