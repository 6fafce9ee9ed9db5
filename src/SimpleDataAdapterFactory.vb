Imports Microsoft.Practices.EnterpriseLibrary.PolicyInjection
Imports Deklarit.Configuration
Imports Microsoft.Practices.EnterpriseLibrary.Common.Configuration

''' <summary>
''' This class has no fields, and every member either builds a new object or forwards to shared
''' configuration. Two instances of the factory behave the same way. Repeated calls to a getter
''' never return the same adapter twice, so adapter state is never shared between callers
''' through this factory.
''' </summary>
Public class SimpleDataAdapterFactory
    Implements IDataAdapterFactory, IConnectedDataAdapterFactory

#Region " iJob Data Adapter Method "

    ''' <summary>
    ''' All getters are Overridable, so a subclass can return a different implementation for any
    ''' single adapter and leave the rest unchanged. Callers depend only on the interface return
    ''' type, so any object that implements it fits.
    ''' </summary>
    Public Overridable Function GetiJobDataAdapter() As IiJobDataAdapter Implements IDataAdapterFactory.GetiJobDataAdapter
        ' PolicyInjection.Create builds a new adapter on every call with its parameterless
        ' constructor, since no arguments are passed. The adapter class therefore needs a
        ' public constructor with no parameters. The result may be an interception proxy
        ' rather than the concrete class, so callers should use it only through the interface
        ' and not cast it to the concrete type. Every getter below follows this same pattern.
        ' The first type argument is the class to construct and the second is the interface
        ' the caller sees. The two must be a matching pair: the concrete class has to
        ' implement that interface.
        Return PolicyInjection.Create(Of iJobDataAdapter, IiJobDataAdapter)()
    End Function

#End Region

#Region " vwCompanies Data Adapter Method "

    ''' <summary>
    ''' GetvwCompaniesDataAdapter is Overridable and bound to IDataAdapterFactory through
    ''' Implements. A call made through the interface therefore runs a subclass override, if one
    ''' exists, rather than this body.
    ''' </summary>
    Public Overridable Function GetvwCompaniesDataAdapter() As IvwCompaniesDataAdapter Implements IDataAdapterFactory.GetvwCompaniesDataAdapter
        ' Create gets an empty argument list, so the factory gives vwCompaniesDataAdapter no input
        ' of any kind. No Try block surrounds the call, so a failure while building the adapter
        ' reaches the caller as thrown.
        Return PolicyInjection.Create(Of vwCompaniesDataAdapter, IvwCompaniesDataAdapter)()
    End Function

#End Region

#Region " vwItem Data Adapter Method "

    ''' <summary>
    ''' This getter reads no field and needs no earlier call on the factory. It can run first, last
    ''' or repeatedly in any order relative to the other getters.
    ''' </summary>
    Public Overridable Function GetvwItemDataAdapter() As IvwItemDataAdapter Implements IDataAdapterFactory.GetvwItemDataAdapter
        ' Create's result is typed by its second type argument, IvwItemDataAdapter. That is
        ' exactly this function's return type, so the value goes back with no conversion.
        Return PolicyInjection.Create(Of vwItemDataAdapter, IvwItemDataAdapter)()
    End Function

#End Region

#Region " vwUsers Data Adapter Method "

    ''' <summary>
    ''' The object from Create is returned without any check for Nothing. A caller that needs that
    ''' guarantee has to test the result itself.
    ''' </summary>
    Public Overridable Function GetvwUsersDataAdapter() As IvwUsersDataAdapter Implements IDataAdapterFactory.GetvwUsersDataAdapter
        ' vwUsersDataAdapter and the xUsersDataAdapter built by GetxUsersDataAdapter come from
        ' separate Create calls with separate type pairs. State held by one adapter is not visible
        ' through the other.
        Return PolicyInjection.Create(Of vwUsersDataAdapter, IvwUsersDataAdapter)()
    End Function

#End Region

#Region " vwUserByUserID Data Adapter Method "

    ''' <summary>
    ''' Overriding this getter changes only the vwUserByUserID adapter. GetvwUsersDataAdapter and
    ''' GetvwUserByContactIDDataAdapter keep their own bodies and still build their own types.
    ''' </summary>
    Public Overridable Function GetvwUserByUserIDDataAdapter() As IvwUserByUserIDDataAdapter Implements IDataAdapterFactory.GetvwUserByUserIDDataAdapter
        ' Which policies wrap this adapter is decided inside Create. This method passes nothing
        ' that selects, adds or removes them.
        Return PolicyInjection.Create(Of vwUserByUserIDDataAdapter, IvwUserByUserIDDataAdapter)()
    End Function

#End Region

#Region " vwUserByContactID Data Adapter Method "

    ''' <summary>
    ''' The method name matches its IDataAdapterFactory member exactly. Calls through the interface
    ''' and calls on a SimpleDataAdapterFactory reference reach the same virtual method.
    ''' </summary>
    Public Overridable Function GetvwUserByContactIDDataAdapter() As IvwUserByContactIDDataAdapter Implements IDataAdapterFactory.GetvwUserByContactIDDataAdapter
        ' No argument reaches the vwUserByContactIDDataAdapter constructor, so any contact value
        ' the adapter later uses cannot come from this factory.
        Return PolicyInjection.Create(Of vwUserByContactIDDataAdapter, IvwUserByContactIDDataAdapter)()
    End Function

#End Region

#Region " vwTransferByInventoryItemTrackingID Data Adapter Method "

    ''' <summary>
    ''' GetvwTransferDataAdapter further down builds a different type. The two getters share no
    ''' instance, so setting state on one adapter leaves the other untouched.
    ''' </summary>
    Public Overridable Function GetvwTransferByInventoryItemTrackingIDDataAdapter() As IvwTransferByInventoryItemTrackingIDDataAdapter Implements IDataAdapterFactory.GetvwTransferByInventoryItemTrackingIDDataAdapter
        ' PolicyInjection.Create is a Shared call, so this line reads no member of the factory. It
        ' would give the same kind of result from any factory object.
        Return PolicyInjection.Create(Of vwTransferByInventoryItemTrackingIDDataAdapter, IvwTransferByInventoryItemTrackingIDDataAdapter)()
    End Function

#End Region

#Region " vwTransfer Data Adapter Method "

    ''' <summary>
    ''' A subclass can override this getter to return another IvwTransferDataAdapter implementation.
    ''' Because Implements routes interface calls to the override, every interface caller then
    ''' receives that implementation.
    ''' </summary>
    Public Overridable Function GetvwTransferDataAdapter() As IvwTransferDataAdapter Implements IDataAdapterFactory.GetvwTransferDataAdapter
        ' The vwTransferDataAdapter constructor runs again on each call. Any setup work it does is
        ' repeated per call, not done once for the factory.
        Return PolicyInjection.Create(Of vwTransferDataAdapter, IvwTransferDataAdapter)()
    End Function

#End Region

#Region " vwTempItem Data Adapter Method "

    ''' <summary>
    ''' This getter and GetiTempItemDataAdapter further down build unrelated types through separate
    ''' calls. Replacing one in a subclass does not affect the other.
    ''' </summary>
    Public Overridable Function GetvwTempItemDataAdapter() As IvwTempItemDataAdapter Implements IDataAdapterFactory.GetvwTempItemDataAdapter
        ' An exception thrown by the constructor, or while policies are applied, is not caught or
        ' wrapped here. The caller sees it directly.
        Return PolicyInjection.Create(Of vwTempItemDataAdapter, IvwTempItemDataAdapter)()
    End Function

#End Region

#Region " vwTempInventoryItemTracking Data Adapter Method "

    ''' <summary>
    ''' Only this getter yields IvwTempInventoryItemTrackingDataAdapter. The i-prefixed and
    ''' vw-prefixed InventoryItemTracking getters build their own, separate types.
    ''' </summary>
    Public Overridable Function GetvwTempInventoryItemTrackingDataAdapter() As IvwTempInventoryItemTrackingDataAdapter Implements IDataAdapterFactory.GetvwTempInventoryItemTrackingDataAdapter
        ' The returned reference is typed as the interface only, so the caller reaches just what
        ' IvwTempInventoryItemTrackingDataAdapter declares.
        Return PolicyInjection.Create(Of vwTempInventoryItemTrackingDataAdapter, IvwTempInventoryItemTrackingDataAdapter)()
    End Function

#End Region

#Region " vwTempInventory Data Adapter Method "

    ''' <summary>
    ''' This method takes no parameters and keeps no state. Two calls with the same factory give two
    ''' independently built results.
    ''' </summary>
    Public Overridable Function GetvwTempInventoryDataAdapter() As IvwTempInventoryDataAdapter Implements IDataAdapterFactory.GetvwTempInventoryDataAdapter
        ' The factory takes no part in the adapter's lifetime after this return. Whatever the
        ' caller does with it, including dropping it, is up to the caller.
        Return PolicyInjection.Create(Of vwTempInventoryDataAdapter, IvwTempInventoryDataAdapter)()
    End Function

#End Region

#Region " vwTaxGetDatasetByTaxValue Data Adapter Method "

    ''' <summary>
    ''' Like every getter here, it is reached by name, not by a key or lookup table. Adding a new
    ''' adapter means adding a new member here and on the interface.
    ''' </summary>
    Public Overridable Function GetvwTaxGetDatasetByTaxValueDataAdapter() As IvwTaxGetDatasetByTaxValueDataAdapter Implements IDataAdapterFactory.GetvwTaxGetDatasetByTaxValueDataAdapter
        ' No value from the tax domain is passed in. vwTaxGetDatasetByTaxValueDataAdapter is built
        ' exactly as the plain vwTax adapter below is built.
        Return PolicyInjection.Create(Of vwTaxGetDatasetByTaxValueDataAdapter, IvwTaxGetDatasetByTaxValueDataAdapter)()
    End Function

#End Region

#Region " vwTax Data Adapter Method "

    ''' <summary>
    ''' Overriding GetvwTaxDataAdapter does not change GetvwTaxGetDatasetByTaxValueDataAdapter or
    ''' GetiTaxDataAdapter. Each is a separate virtual member.
    ''' </summary>
    Public Overridable Function GetvwTaxDataAdapter() As IvwTaxDataAdapter Implements IDataAdapterFactory.GetvwTaxDataAdapter
        ' Create's first type argument fixes the concrete class built here. Changing it to another
        ' class means that class must also satisfy IvwTaxDataAdapter, which the caller relies on.
        Return PolicyInjection.Create(Of vwTaxDataAdapter, IvwTaxDataAdapter)()
    End Function

#End Region

#Region " vwSuburbs Data Adapter Method "

    ''' <summary>
    ''' GetvwSuburbsDataAdapter and GetxSuburbsDataAdapter implement two different
    ''' IDataAdapterFactory members, so callers pick between the two types by which getter they
    ''' call.
    ''' </summary>
    Public Overridable Function GetvwSuburbsDataAdapter() As IvwSuburbsDataAdapter Implements IDataAdapterFactory.GetvwSuburbsDataAdapter
        ' A new vwSuburbsDataAdapter comes back on each call, built with no arguments. Nothing
        ' links it to adapters built earlier by this or any other getter.
        Return PolicyInjection.Create(Of vwSuburbsDataAdapter, IvwSuburbsDataAdapter)()
    End Function

#End Region

#Region " vwSuburbByName Data Adapter Method "

    ''' <summary>
    ''' The By-name variant here is a distinct member with its own Implements clause. It is not a
    ''' parameterised form of GetvwSuburbsDataAdapter.
    ''' </summary>
    Public Overridable Function GetvwSuburbByNameDataAdapter() As IvwSuburbByNameDataAdapter Implements IDataAdapterFactory.GetvwSuburbByNameDataAdapter
        ' The factory does not record the object it returns. Later calls cannot find or reuse it.
        Return PolicyInjection.Create(Of vwSuburbByNameDataAdapter, IvwSuburbByNameDataAdapter)()
    End Function

#End Region

#Region " vwStatus Data Adapter Method "

    ''' <summary>
    ''' This getter and GetxStatusDataAdapter share no code path beyond both calling
    ''' PolicyInjection.Create with their own type pair.
    ''' </summary>
    Public Overridable Function GetvwStatusDataAdapter() As IvwStatusDataAdapter Implements IDataAdapterFactory.GetvwStatusDataAdapter
        ' A failure to build vwStatusDataAdapter leaves nothing behind in the factory. No field is
        ' written before or after the call, so the factory stays usable.
        Return PolicyInjection.Create(Of vwStatusDataAdapter, IvwStatusDataAdapter)()
    End Function

#End Region

#Region " vwStates Data Adapter Method "

    ''' <summary>
    ''' Reached through IDataAdapterFactory.GetvwStatesDataAdapter. The return type is the
    ''' interface, so a subclass override can hand back any class that implements it.
    ''' </summary>
    Public Overridable Function GetvwStatesDataAdapter() As IvwStatesDataAdapter Implements IDataAdapterFactory.GetvwStatesDataAdapter
        ' Create is given no constructor arguments. vwStatesDataAdapter therefore starts from
        ' whatever its own parameterless constructor sets up.
        Return PolicyInjection.Create(Of vwStatesDataAdapter, IvwStatesDataAdapter)()
    End Function

#End Region

#Region " vwStateByName Data Adapter Method "

    ''' <summary>
    ''' GetvwStateByNameDataAdapter is separate from GetvwStatesDataAdapter above. Overriding one
    ''' leaves the other's type and behaviour as they are.
    ''' </summary>
    Public Overridable Function GetvwStateByNameDataAdapter() As IvwStateByNameDataAdapter Implements IDataAdapterFactory.GetvwStateByNameDataAdapter
        ' The result passes straight through as IvwStateByNameDataAdapter. No wrapping, caching or
        ' checking is added between Create and the return.
        Return PolicyInjection.Create(Of vwStateByNameDataAdapter, IvwStateByNameDataAdapter)()
    End Function

#End Region

#Region " vwSiteBySiteID Data Adapter Method "

    ''' <summary>
    ''' This method depends on no configuration read by the factory itself. The only input to the
    ''' result is what Create applies internally.
    ''' </summary>
    Public Overridable Function GetvwSiteBySiteIDDataAdapter() As IvwSiteBySiteIDDataAdapter Implements IDataAdapterFactory.GetvwSiteBySiteIDDataAdapter
        ' A call builds a new vwSiteBySiteIDDataAdapter. A site identifier is never handed in
        ' here, because the method has no parameters to carry one.
        Return PolicyInjection.Create(Of vwSiteBySiteIDDataAdapter, IvwSiteBySiteIDDataAdapter)()
    End Function

#End Region

#Region " vwSite Data Adapter Method "

    ''' <summary>
    ''' GetvwSiteDataAdapter, GetvwSiteBySiteIDDataAdapter and GetiSiteDataAdapter each build their
    ''' own type. The factory provides no relation among them.
    ''' </summary>
    Public Overridable Function GetvwSiteDataAdapter() As IvwSiteDataAdapter Implements IDataAdapterFactory.GetvwSiteDataAdapter
        ' If vwSiteDataAdapter's constructor throws, the exception leaves this method at once with
        ' no partial result.
        Return PolicyInjection.Create(Of vwSiteDataAdapter, IvwSiteDataAdapter)()
    End Function

#End Region

#Region " vwSerialNumberByInventoryID Data Adapter Method "

    ''' <summary>
    ''' Overriding this getter replaces only the SerialNumberByInventoryID adapter.
    ''' GetvwSerialNumberDataAdapter below is untouched.
    ''' </summary>
    Public Overridable Function GetvwSerialNumberByInventoryIDDataAdapter() As IvwSerialNumberByInventoryIDDataAdapter Implements IDataAdapterFactory.GetvwSerialNumberByInventoryIDDataAdapter
        ' The adapter is built with no arguments. Any inventory value it filters on cannot be
        ' supplied by this factory call.
        Return PolicyInjection.Create(Of vwSerialNumberByInventoryIDDataAdapter, IvwSerialNumberByInventoryIDDataAdapter)()
    End Function

#End Region

#Region " vwSerialNumber Data Adapter Method "

    ''' <summary>
    ''' Declared Overridable like its neighbours, so a test subclass can return a stub
    ''' IvwSerialNumberDataAdapter without touching other getters.
    ''' </summary>
    Public Overridable Function GetvwSerialNumberDataAdapter() As IvwSerialNumberDataAdapter Implements IDataAdapterFactory.GetvwSerialNumberDataAdapter
        ' The interface type returned is the second type argument. The first names the class that
        ' is actually constructed.
        Return PolicyInjection.Create(Of vwSerialNumberDataAdapter, IvwSerialNumberDataAdapter)()
    End Function

#End Region

#Region " vwSaluteByName Data Adapter Method "

    ''' <summary>
    ''' GetvwSaluteByNameDataAdapter, GetvwSaluteDataAdapter and GetxSalutationDataAdapter are three
    ''' separate members that build three separate types.
    ''' </summary>
    Public Overridable Function GetvwSaluteByNameDataAdapter() As IvwSaluteByNameDataAdapter Implements IDataAdapterFactory.GetvwSaluteByNameDataAdapter
        ' Each call produces a new vwSaluteByNameDataAdapter, whatever previous calls returned.
        Return PolicyInjection.Create(Of vwSaluteByNameDataAdapter, IvwSaluteByNameDataAdapter)()
    End Function

#End Region

#Region " vwSalute Data Adapter Method "

    ''' <summary>
    ''' The factory imposes no order between this getter and GetvwSaluteByNameDataAdapter. Either
    ''' can be called alone.
    ''' </summary>
    Public Overridable Function GetvwSaluteDataAdapter() As IvwSaluteDataAdapter Implements IDataAdapterFactory.GetvwSaluteDataAdapter
        ' Create's result is returned unchanged. The factory adds no initialisation after
        ' construction.
        Return PolicyInjection.Create(Of vwSaluteDataAdapter, IvwSaluteDataAdapter)()
    End Function

#End Region

#Region " vwSaleOrderItemBySaleOrderIDAndItemID Data Adapter Method "

    ''' <summary>
    ''' Among the three SaleOrderItem view getters, this one's adapter type names two lookup values.
    ''' Yet, like the others, it takes no parameters.
    ''' </summary>
    Public Overridable Function GetvwSaleOrderItemBySaleOrderIDAndItemIDDataAdapter() As IvwSaleOrderItemBySaleOrderIDAndItemIDDataAdapter Implements IDataAdapterFactory.GetvwSaleOrderItemBySaleOrderIDAndItemIDDataAdapter
        ' No sale order or item value passes through here. The adapter gets only what its
        ' parameterless constructor provides.
        Return PolicyInjection.Create(Of vwSaleOrderItemBySaleOrderIDAndItemIDDataAdapter, IvwSaleOrderItemBySaleOrderIDAndItemIDDataAdapter)()
    End Function

#End Region

#Region " vwSaleOrderItemBySaleOrderID Data Adapter Method "

    ''' <summary>
    ''' A subclass may override this getter on its own. The getters for the two-value variant and
    ''' for plain vwSaleOrderItem keep their base bodies.
    ''' </summary>
    Public Overridable Function GetvwSaleOrderItemBySaleOrderIDDataAdapter() As IvwSaleOrderItemBySaleOrderIDDataAdapter Implements IDataAdapterFactory.GetvwSaleOrderItemBySaleOrderIDDataAdapter
        ' The body mirrors the other getters. Only the type pair differs, and that pair alone
        ' decides what is constructed.
        Return PolicyInjection.Create(Of vwSaleOrderItemBySaleOrderIDDataAdapter, IvwSaleOrderItemBySaleOrderIDDataAdapter)()
    End Function

#End Region

#Region " vwSaleOrderItem Data Adapter Method "

    ''' <summary>
    ''' GetvwSaleOrderItemDataAdapter and GetiSaleOrderItemDataAdapter implement different interface
    ''' members and yield different types.
    ''' </summary>
    Public Overridable Function GetvwSaleOrderItemDataAdapter() As IvwSaleOrderItemDataAdapter Implements IDataAdapterFactory.GetvwSaleOrderItemDataAdapter
        ' Exceptions from building or wrapping vwSaleOrderItemDataAdapter are not handled here.
        ' The caller must deal with them.
        Return PolicyInjection.Create(Of vwSaleOrderItemDataAdapter, IvwSaleOrderItemDataAdapter)()
    End Function

#End Region

#Region " vwSaleOrderBySaleOrderNo Data Adapter Method "

    ''' <summary>
    ''' The number-based and ID-based SaleOrder getters are distinct members. Choosing between them
    ''' is the caller's job, since the factory never selects one.
    ''' </summary>
    Public Overridable Function GetvwSaleOrderBySaleOrderNoDataAdapter() As IvwSaleOrderBySaleOrderNoDataAdapter Implements IDataAdapterFactory.GetvwSaleOrderBySaleOrderNoDataAdapter
        ' A new vwSaleOrderBySaleOrderNoDataAdapter is returned per call. The factory keeps no
        ' reference to it.
        Return PolicyInjection.Create(Of vwSaleOrderBySaleOrderNoDataAdapter, IvwSaleOrderBySaleOrderNoDataAdapter)()
    End Function

#End Region

#Region " vwSaleOrderBySaleOrderID Data Adapter Method "

    ''' <summary>
    ''' Reached through IDataAdapterFactory.GetvwSaleOrderBySaleOrderIDDataAdapter. An override in a
    ''' subclass changes what interface callers receive.
    ''' </summary>
    Public Overridable Function GetvwSaleOrderBySaleOrderIDDataAdapter() As IvwSaleOrderBySaleOrderIDDataAdapter Implements IDataAdapterFactory.GetvwSaleOrderBySaleOrderIDDataAdapter
        ' Create receives no constructor arguments, so any sale order identifier the adapter uses
        ' cannot come from this call.
        Return PolicyInjection.Create(Of vwSaleOrderBySaleOrderIDDataAdapter, IvwSaleOrderBySaleOrderIDDataAdapter)()
    End Function

#End Region

#Region " vwSaleOrder Data Adapter Method "

    ''' <summary>
    ''' This getter, the two SaleOrder lookup getters above and GetiSaleOrderDataAdapter build four
    ''' separate types through four separate calls.
    ''' </summary>
    Public Overridable Function GetvwSaleOrderDataAdapter() As IvwSaleOrderDataAdapter Implements IDataAdapterFactory.GetvwSaleOrderDataAdapter
        ' No state of the factory is read or written. Concurrent calls to this getter do not touch
        ' any shared field in this class.
        Return PolicyInjection.Create(Of vwSaleOrderDataAdapter, IvwSaleOrderDataAdapter)()
    End Function

#End Region

#Region " vwReportItem Data Adapter Method "

    ''' <summary>
    ''' GetvwReportItemDataAdapter builds its own type. It is unrelated to GetvwItemDataAdapter,
    ''' which has its own member and its own Create call.
    ''' </summary>
    Public Overridable Function GetvwReportItemDataAdapter() As IvwReportItemDataAdapter Implements IDataAdapterFactory.GetvwReportItemDataAdapter
        ' The returned adapter is typed as IvwReportItemDataAdapter. The concrete
        ' vwReportItemDataAdapter type is not exposed by the signature.
        Return PolicyInjection.Create(Of vwReportItemDataAdapter, IvwReportItemDataAdapter)()
    End Function

#End Region

#Region " vwReportInventoryItems Data Adapter Method "

    ''' <summary>
    ''' This getter and GetvwReportInventoryDataAdapter below differ only in their type pair.
    ''' Overriding one does not alter the other.
    ''' </summary>
    Public Overridable Function GetvwReportInventoryItemsDataAdapter() As IvwReportInventoryItemsDataAdapter Implements IDataAdapterFactory.GetvwReportInventoryItemsDataAdapter
        ' Construction happens on each call with no arguments. Work done in the adapter's
        ' constructor is repeated every time.
        Return PolicyInjection.Create(Of vwReportInventoryItemsDataAdapter, IvwReportInventoryItemsDataAdapter)()
    End Function

#End Region

#Region " vwReportInventory Data Adapter Method "

    ''' <summary>
    ''' Implements IDataAdapterFactory.GetvwReportInventoryDataAdapter. Virtual dispatch applies to
    ''' calls made through that interface.
    ''' </summary>
    Public Overridable Function GetvwReportInventoryDataAdapter() As IvwReportInventoryDataAdapter Implements IDataAdapterFactory.GetvwReportInventoryDataAdapter
        ' Nothing is cached, so two calls give two separate vwReportInventoryDataAdapter results.
        Return PolicyInjection.Create(Of vwReportInventoryDataAdapter, IvwReportInventoryDataAdapter)()
    End Function

#End Region

#Region " vwPurchaseOrderItemByPurchaseOrderItemID Data Adapter Method "

    ''' <summary>
    ''' One of five PurchaseOrderItem view getters. Each has its own type pair, and none forwards to
    ''' another.
    ''' </summary>
    Public Overridable Function GetvwPurchaseOrderItemByPurchaseOrderItemIDDataAdapter() As IvwPurchaseOrderItemByPurchaseOrderItemIDDataAdapter Implements IDataAdapterFactory.GetvwPurchaseOrderItemByPurchaseOrderItemIDDataAdapter
        ' The adapter is built without any purchase order item value. The factory supplies no key.
        Return PolicyInjection.Create(Of vwPurchaseOrderItemByPurchaseOrderItemIDDataAdapter, IvwPurchaseOrderItemByPurchaseOrderItemIDDataAdapter)()
    End Function

#End Region

#Region " vwPurchaseOrderItemByPurchaseOrderIDAndItemID Data Adapter Method "

    ''' <summary>
    ''' Overriding this getter in a subclass changes only the two-value purchase order item adapter.
    ''' </summary>
    Public Overridable Function GetvwPurchaseOrderItemByPurchaseOrderIDAndItemIDDataAdapter() As IvwPurchaseOrderItemByPurchaseOrderIDAndItemIDDataAdapter Implements IDataAdapterFactory.GetvwPurchaseOrderItemByPurchaseOrderIDAndItemIDDataAdapter
        ' Create's result type equals the return type,
        ' IvwPurchaseOrderItemByPurchaseOrderIDAndItemIDDataAdapter, so it is returned as is.
        Return PolicyInjection.Create(Of vwPurchaseOrderItemByPurchaseOrderIDAndItemIDDataAdapter, IvwPurchaseOrderItemByPurchaseOrderIDAndItemIDDataAdapter)()
    End Function

#End Region

#Region " vwPurchaseOrderItemByPurchaseOrderID Data Adapter Method "

    ''' <summary>
    ''' Separate from the ItemID-keyed and two-value variants nearby. Callers choose the variant by
    ''' calling its getter.
    ''' </summary>
    Public Overridable Function GetvwPurchaseOrderItemByPurchaseOrderIDDataAdapter() As IvwPurchaseOrderItemByPurchaseOrderIDDataAdapter Implements IDataAdapterFactory.GetvwPurchaseOrderItemByPurchaseOrderIDDataAdapter
        ' If building this adapter fails, the exception surfaces to the caller and the factory is
        ' left unchanged, since it holds no state.
        Return PolicyInjection.Create(Of vwPurchaseOrderItemByPurchaseOrderIDDataAdapter, IvwPurchaseOrderItemByPurchaseOrderIDDataAdapter)()
    End Function

#End Region

#Region " vwPurchaseOrderItemByItemID Data Adapter Method "

    ''' <summary>
    ''' GetvwPurchaseOrderItemByItemIDDataAdapter does not call GetvwPurchaseOrderItemDataAdapter or
    ''' share its result.
    ''' </summary>
    Public Overridable Function GetvwPurchaseOrderItemByItemIDDataAdapter() As IvwPurchaseOrderItemByItemIDDataAdapter Implements IDataAdapterFactory.GetvwPurchaseOrderItemByItemIDDataAdapter
        ' Each call constructs a new vwPurchaseOrderItemByItemIDDataAdapter from its parameterless
        ' constructor.
        Return PolicyInjection.Create(Of vwPurchaseOrderItemByItemIDDataAdapter, IvwPurchaseOrderItemByItemIDDataAdapter)()
    End Function

#End Region

#Region " vwPurchaseOrderItem Data Adapter Method "

    ''' <summary>
    ''' GetvwPurchaseOrderItemDataAdapter and GetiPurchaseOrderItemDataAdapter are different
    ''' interface members with different types.
    ''' </summary>
    Public Overridable Function GetvwPurchaseOrderItemDataAdapter() As IvwPurchaseOrderItemDataAdapter Implements IDataAdapterFactory.GetvwPurchaseOrderItemDataAdapter
        ' The factory does not examine the object before returning it, and Nothing is not replaced
        ' with a default.
        Return PolicyInjection.Create(Of vwPurchaseOrderItemDataAdapter, IvwPurchaseOrderItemDataAdapter)()
    End Function

#End Region

#Region " vwPurchaseOrderByPurchaseOrderNo Data Adapter Method "

    ''' <summary>
    ''' The PurchaseOrderNo and PurchaseOrderID getters are independent members. Neither converts a
    ''' number to an ID for the other.
    ''' </summary>
    Public Overridable Function GetvwPurchaseOrderByPurchaseOrderNoDataAdapter() As IvwPurchaseOrderByPurchaseOrderNoDataAdapter Implements IDataAdapterFactory.GetvwPurchaseOrderByPurchaseOrderNoDataAdapter
        ' A new adapter is returned each time, built with no arguments supplied by the factory.
        Return PolicyInjection.Create(Of vwPurchaseOrderByPurchaseOrderNoDataAdapter, IvwPurchaseOrderByPurchaseOrderNoDataAdapter)()
    End Function

#End Region

#Region " vwPurchaseOrderByPurchaseOrderID Data Adapter Method "

    ''' <summary>
    ''' Overridable, and bound through Implements. A subclass override is what IDataAdapterFactory
    ''' callers then get.
    ''' </summary>
    Public Overridable Function GetvwPurchaseOrderByPurchaseOrderIDDataAdapter() As IvwPurchaseOrderByPurchaseOrderIDDataAdapter Implements IDataAdapterFactory.GetvwPurchaseOrderByPurchaseOrderIDDataAdapter
        ' The purchase order identifier is not an input here. This method has no parameters to
        ' carry it.
        Return PolicyInjection.Create(Of vwPurchaseOrderByPurchaseOrderIDDataAdapter, IvwPurchaseOrderByPurchaseOrderIDDataAdapter)()
    End Function

#End Region

#Region " vwPurchaseOrder Data Adapter Method "

    ''' <summary>
    ''' GetvwPurchaseOrderDataAdapter, the two lookup getters above and GetiPurchaseOrderDataAdapter
    ''' each produce separate types.
    ''' </summary>
    Public Overridable Function GetvwPurchaseOrderDataAdapter() As IvwPurchaseOrderDataAdapter Implements IDataAdapterFactory.GetvwPurchaseOrderDataAdapter
        ' Create's policies, if any, are applied to this adapter inside the call. This method adds
        ' none of its own.
        Return PolicyInjection.Create(Of vwPurchaseOrderDataAdapter, IvwPurchaseOrderDataAdapter)()
    End Function

#End Region

#Region " vwPrivileges Data Adapter Method "

    ''' <summary>
    ''' GetvwPrivilegesDataAdapter and GetxPrivilegesDataAdapter are two members with two type
    ''' pairs. Callers get different types from each.
    ''' </summary>
    Public Overridable Function GetvwPrivilegesDataAdapter() As IvwPrivilegesDataAdapter Implements IDataAdapterFactory.GetvwPrivilegesDataAdapter
        ' The factory keeps no record of vwPrivilegesDataAdapter objects it has created.
        Return PolicyInjection.Create(Of vwPrivilegesDataAdapter, IvwPrivilegesDataAdapter)()
    End Function

#End Region

#Region " vwPreBuiltTransfer Data Adapter Method "

    ''' <summary>
    ''' This getter and GetiPreBuiltTransferDataAdapter build unrelated types. Overriding one does
    ''' not affect the other.
    ''' </summary>
    Public Overridable Function GetvwPreBuiltTransferDataAdapter() As IvwPreBuiltTransferDataAdapter Implements IDataAdapterFactory.GetvwPreBuiltTransferDataAdapter
        ' A failure while constructing vwPreBuiltTransferDataAdapter propagates out unchanged,
        ' because no handler sits in this method.
        Return PolicyInjection.Create(Of vwPreBuiltTransferDataAdapter, IvwPreBuiltTransferDataAdapter)()
    End Function

#End Region

#Region " vwPostcodes Data Adapter Method "

    ''' <summary>
    ''' GetvwPostcodesDataAdapter, GetvwPostcodeByNumberDataAdapter and GetxPostcodesDataAdapter are
    ''' three separate virtual members.
    ''' </summary>
    Public Overridable Function GetvwPostcodesDataAdapter() As IvwPostcodesDataAdapter Implements IDataAdapterFactory.GetvwPostcodesDataAdapter
        ' Each call constructs the adapter afresh. Nothing from an earlier postcode adapter
        ' carries over.
        Return PolicyInjection.Create(Of vwPostcodesDataAdapter, IvwPostcodesDataAdapter)()
    End Function

#End Region

#Region " vwPostcodeByNumber Data Adapter Method "

    ''' <summary>
    ''' No number is taken as an argument. The factory builds vwPostcodeByNumberDataAdapter with no
    ''' input.
    ''' </summary>
    Public Overridable Function GetvwPostcodeByNumberDataAdapter() As IvwPostcodeByNumberDataAdapter Implements IDataAdapterFactory.GetvwPostcodeByNumberDataAdapter
        ' The result is typed as IvwPostcodeByNumberDataAdapter, matching the method's declared
        ' return type.
        Return PolicyInjection.Create(Of vwPostcodeByNumberDataAdapter, IvwPostcodeByNumberDataAdapter)()
    End Function

#End Region

#Region " vwPalletByPalletName Data Adapter Method "

    ''' <summary>
    ''' The name-keyed pallet getter is a separate member from GetvwPalletDataAdapter and
    ''' GetiPalletDataAdapter.
    ''' </summary>
    Public Overridable Function GetvwPalletByPalletNameDataAdapter() As IvwPalletByPalletNameDataAdapter Implements IDataAdapterFactory.GetvwPalletByPalletNameDataAdapter
        ' Construction passes no pallet name. The adapter starts from its own parameterless state.
        Return PolicyInjection.Create(Of vwPalletByPalletNameDataAdapter, IvwPalletByPalletNameDataAdapter)()
    End Function

#End Region

#Region " vwPallet Data Adapter Method "

    ''' <summary>
    ''' A subclass may override only this getter to return a different IvwPalletDataAdapter, and
    ''' leave the name-keyed variant alone.
    ''' </summary>
    Public Overridable Function GetvwPalletDataAdapter() As IvwPalletDataAdapter Implements IDataAdapterFactory.GetvwPalletDataAdapter
        ' Each call yields a new vwPalletDataAdapter. The factory neither caches nor tracks it.
        Return PolicyInjection.Create(Of vwPalletDataAdapter, IvwPalletDataAdapter)()
    End Function

#End Region

#Region " vwLotByLotName Data Adapter Method "

    ''' <summary>
    ''' GetvwLotByLotNameDataAdapter is independent of GetvwLotDataAdapter and GetiLotDataAdapter,
    ''' which build their own types.
    ''' </summary>
    Public Overridable Function GetvwLotByLotNameDataAdapter() As IvwLotByLotNameDataAdapter Implements IDataAdapterFactory.GetvwLotByLotNameDataAdapter
        ' No lot name reaches the constructor. Create is given an empty argument list.
        Return PolicyInjection.Create(Of vwLotByLotNameDataAdapter, IvwLotByLotNameDataAdapter)()
    End Function

#End Region

#Region " vwLot Data Adapter Method "

    ''' <summary>
    ''' Reached through IDataAdapterFactory.GetvwLotDataAdapter. An override in a subclass takes
    ''' effect for interface callers.
    ''' </summary>
    Public Overridable Function GetvwLotDataAdapter() As IvwLotDataAdapter Implements IDataAdapterFactory.GetvwLotDataAdapter
        ' Exceptions from Create are not caught, so a caller may receive them directly from this
        ' line.
        Return PolicyInjection.Create(Of vwLotDataAdapter, IvwLotDataAdapter)()
    End Function

#End Region

#Region " vwLocationBySiteID Data Adapter Method "

    ''' <summary>
    ''' One of three Location view getters, alongside GetiLocationDataAdapter. Each builds its own
    ''' type through its own Create call.
    ''' </summary>
    Public Overridable Function GetvwLocationBySiteIDDataAdapter() As IvwLocationBySiteIDDataAdapter Implements IDataAdapterFactory.GetvwLocationBySiteIDDataAdapter
        ' The site value the adapter's name refers to is not passed here. The factory supplies no
        ' constructor arguments.
        Return PolicyInjection.Create(Of vwLocationBySiteIDDataAdapter, IvwLocationBySiteIDDataAdapter)()
    End Function

#End Region

#Region " vwLocationByLocationID Data Adapter Method "

    ''' <summary>
    ''' Overriding this getter affects only the LocationByLocationID adapter. The other Location
    ''' getters keep their base behaviour.
    ''' </summary>
    Public Overridable Function GetvwLocationByLocationIDDataAdapter() As IvwLocationByLocationIDDataAdapter Implements IDataAdapterFactory.GetvwLocationByLocationIDDataAdapter
        ' The result goes back typed as the interface. The caller does not see
        ' vwLocationByLocationIDDataAdapter in the signature.
        Return PolicyInjection.Create(Of vwLocationByLocationIDDataAdapter, IvwLocationByLocationIDDataAdapter)()
    End Function

#End Region

#Region " vwLocation Data Adapter Method "

    ''' <summary>
    ''' Independent of GetiLocationDataAdapter. The two implement different IDataAdapterFactory
    ''' members.
    ''' </summary>
    Public Overridable Function GetvwLocationDataAdapter() As IvwLocationDataAdapter Implements IDataAdapterFactory.GetvwLocationDataAdapter
        ' A new vwLocationDataAdapter is built on every call, with nothing reused from before.
        Return PolicyInjection.Create(Of vwLocationDataAdapter, IvwLocationDataAdapter)()
    End Function

#End Region

#Region " vwLicenses Data Adapter Method "

    ''' <summary>
    ''' GetvwLicensesDataAdapter and GetxLicensesDataAdapter are separate members returning separate
    ''' interface types.
    ''' </summary>
    Public Overridable Function GetvwLicensesDataAdapter() As IvwLicensesDataAdapter Implements IDataAdapterFactory.GetvwLicensesDataAdapter
        ' The factory performs no check on the created adapter and returns it immediately.
        Return PolicyInjection.Create(Of vwLicensesDataAdapter, IvwLicensesDataAdapter)()
    End Function

#End Region

#Region " vwJobItemByJobItemID Data Adapter Method "

    ''' <summary>
    ''' Four JobItem view getters sit here, each with its own type pair. None delegates to another.
    ''' </summary>
    Public Overridable Function GetvwJobItemByJobItemIDDataAdapter() As IvwJobItemByJobItemIDDataAdapter Implements IDataAdapterFactory.GetvwJobItemByJobItemIDDataAdapter
        ' The job item identifier is not an input. The adapter is built with no constructor
        ' arguments.
        Return PolicyInjection.Create(Of vwJobItemByJobItemIDDataAdapter, IvwJobItemByJobItemIDDataAdapter)()
    End Function

#End Region

#Region " vwJobItemByJobIDAndItemID Data Adapter Method "

    ''' <summary>
    ''' A subclass can override this two-value getter on its own, without changing the JobID-only or
    ''' plain JobItem getters.
    ''' </summary>
    Public Overridable Function GetvwJobItemByJobIDAndItemIDDataAdapter() As IvwJobItemByJobIDAndItemIDDataAdapter Implements IDataAdapterFactory.GetvwJobItemByJobIDAndItemIDDataAdapter
        ' Create's result matches the declared return type, so no conversion happens on return.
        Return PolicyInjection.Create(Of vwJobItemByJobIDAndItemIDDataAdapter, IvwJobItemByJobIDAndItemIDDataAdapter)()
    End Function

#End Region

#Region " vwJobItemByJobID Data Adapter Method "

    ''' <summary>
    ''' Separate from GetiJobItemDataAdapter and from the other JobItem view getters. Callers choose
    ''' by which getter they call.
    ''' </summary>
    Public Overridable Function GetvwJobItemByJobIDDataAdapter() As IvwJobItemByJobIDDataAdapter Implements IDataAdapterFactory.GetvwJobItemByJobIDDataAdapter
        ' A construction failure propagates to the caller. The factory has no state to roll back.
        Return PolicyInjection.Create(Of vwJobItemByJobIDDataAdapter, IvwJobItemByJobIDDataAdapter)()
    End Function

#End Region

#Region " vwJobItem Data Adapter Method "

    ''' <summary>
    ''' Overridable and bound through Implements, so callers using IDataAdapterFactory reach any
    ''' subclass override.
    ''' </summary>
    Public Overridable Function GetvwJobItemDataAdapter() As IvwJobItemDataAdapter Implements IDataAdapterFactory.GetvwJobItemDataAdapter
        ' Each call builds a new vwJobItemDataAdapter from its parameterless constructor.
        Return PolicyInjection.Create(Of vwJobItemDataAdapter, IvwJobItemDataAdapter)()
    End Function

#End Region

#Region " vwJobByJobNumber Data Adapter Method "

    ''' <summary>
    ''' The job-number and job-ID getters are distinct members. The factory does not map one key
    ''' kind to the other.
    ''' </summary>
    Public Overridable Function GetvwJobByJobNumberDataAdapter() As IvwJobByJobNumberDataAdapter Implements IDataAdapterFactory.GetvwJobByJobNumberDataAdapter
        ' No job number is passed. The adapter receives nothing from this factory at construction.
        Return PolicyInjection.Create(Of vwJobByJobNumberDataAdapter, IvwJobByJobNumberDataAdapter)()
    End Function

#End Region

#Region " vwJobByJobID Data Adapter Method "

    ''' <summary>
    ''' Overriding this getter changes only the JobByJobID adapter that interface callers receive.
    ''' </summary>
    Public Overridable Function GetvwJobByJobIDDataAdapter() As IvwJobByJobIDDataAdapter Implements IDataAdapterFactory.GetvwJobByJobIDDataAdapter
        ' The returned object is not stored. A second call builds another one.
        Return PolicyInjection.Create(Of vwJobByJobIDDataAdapter, IvwJobByJobIDDataAdapter)()
    End Function

#End Region

#Region " vwJob Data Adapter Method "

    ''' <summary>
    ''' GetvwJobDataAdapter and GetiJobDataAdapter at the top of the class build unrelated types
    ''' through separate calls.
    ''' </summary>
    Public Overridable Function GetvwJobDataAdapter() As IvwJobDataAdapter Implements IDataAdapterFactory.GetvwJobDataAdapter
        ' Policies from Create, if configured, wrap this adapter. The method body chooses none.
        Return PolicyInjection.Create(Of vwJobDataAdapter, IvwJobDataAdapter)()
    End Function

#End Region

#Region " vwItemPriceByItemID Data Adapter Method "

    ''' <summary>
    ''' GetvwItemPriceByItemIDDataAdapter and GetiItemPriceDataAdapter are separate members with
    ''' separate type pairs.
    ''' </summary>
    Public Overridable Function GetvwItemPriceByItemIDDataAdapter() As IvwItemPriceByItemIDDataAdapter Implements IDataAdapterFactory.GetvwItemPriceByItemIDDataAdapter
        ' No item identifier is supplied. Create receives an empty argument list.
        Return PolicyInjection.Create(Of vwItemPriceByItemIDDataAdapter, IvwItemPriceByItemIDDataAdapter)()
    End Function

#End Region

#Region " vwiTempPickByInventoryItemTrackingID Data Adapter Method "

    ''' <summary>
    ''' Note the lowercase i inside the vwi prefix. The interface and class names must match the
    ''' spelling of the type pair exactly for this line to bind.
    ''' </summary>
    Public Overridable Function GetvwiTempPickByInventoryItemTrackingIDDataAdapter() As IvwiTempPickByInventoryItemTrackingIDDataAdapter Implements IDataAdapterFactory.GetvwiTempPickByInventoryItemTrackingIDDataAdapter
        ' A new adapter comes back each call. The factory keeps no link between it and any
        ' iTempPick adapter.
        Return PolicyInjection.Create(Of vwiTempPickByInventoryItemTrackingIDDataAdapter, IvwiTempPickByInventoryItemTrackingIDDataAdapter)()
    End Function

#End Region

#Region " vwiTempPick Data Adapter Method "

    ''' <summary>
    ''' GetvwiTempPickDataAdapter and GetiTempPickDataAdapter are different members, and they build
    ''' different types.
    ''' </summary>
    Public Overridable Function GetvwiTempPickDataAdapter() As IvwiTempPickDataAdapter Implements IDataAdapterFactory.GetvwiTempPickDataAdapter
        ' Exceptions thrown while building vwiTempPickDataAdapter leave this method unhandled.
        Return PolicyInjection.Create(Of vwiTempPickDataAdapter, IvwiTempPickDataAdapter)()
    End Function

#End Region

#Region " vwItemLowStock Data Adapter Method "

    ''' <summary>
    ''' Overriding this getter affects only the low-stock adapter. The other Item view getters are
    ''' separate virtual members.
    ''' </summary>
    Public Overridable Function GetvwItemLowStockDataAdapter() As IvwItemLowStockDataAdapter Implements IDataAdapterFactory.GetvwItemLowStockDataAdapter
        ' Each call builds a new vwItemLowStockDataAdapter with no constructor arguments.
        Return PolicyInjection.Create(Of vwItemLowStockDataAdapter, IvwItemLowStockDataAdapter)()
    End Function

#End Region

#Region " vwItemByItemNo Data Adapter Method "

    ''' <summary>
    ''' The ItemNo, ItemID and ItemAltNo getters are three independent members. The factory never
    ''' picks one for the caller.
    ''' </summary>
    Public Overridable Function GetvwItemByItemNoDataAdapter() As IvwItemByItemNoDataAdapter Implements IDataAdapterFactory.GetvwItemByItemNoDataAdapter
        ' The item number is not passed. The adapter starts from its parameterless constructor.
        Return PolicyInjection.Create(Of vwItemByItemNoDataAdapter, IvwItemByItemNoDataAdapter)()
    End Function

#End Region

#Region " vwItemByItemID Data Adapter Method "

    ''' <summary>
    ''' Reached through IDataAdapterFactory.GetvwItemByItemIDDataAdapter. Any override in a subclass
    ''' is what interface callers receive.
    ''' </summary>
    Public Overridable Function GetvwItemByItemIDDataAdapter() As IvwItemByItemIDDataAdapter Implements IDataAdapterFactory.GetvwItemByItemIDDataAdapter
        ' Create's result is returned as IvwItemByItemIDDataAdapter, the same type the method
        ' declares.
        Return PolicyInjection.Create(Of vwItemByItemIDDataAdapter, IvwItemByItemIDDataAdapter)()
    End Function

#End Region

#Region " vwItemByItemAltNo Data Adapter Method "

    ''' <summary>
    ''' This getter is independent of the ItemNo and ItemID variants above. Each keeps its own type
    ''' pair.
    ''' </summary>
    Public Overridable Function GetvwItemByItemAltNoDataAdapter() As IvwItemByItemAltNoDataAdapter Implements IDataAdapterFactory.GetvwItemByItemAltNoDataAdapter
        ' No alternate number reaches the constructor. The factory passes no arguments at all.
        Return PolicyInjection.Create(Of vwItemByItemAltNoDataAdapter, IvwItemByItemAltNoDataAdapter)()
    End Function

#End Region

#Region " vwInventoryNewPOItemByPONo Data Adapter Method "

    ''' <summary>
    ''' GetvwInventoryNewPOItemByPONoDataAdapter and GetiInventoryNewPOItemDataAdapter build
    ''' unrelated types through separate calls.
    ''' </summary>
    Public Overridable Function GetvwInventoryNewPOItemByPONoDataAdapter() As IvwInventoryNewPOItemByPONoDataAdapter Implements IDataAdapterFactory.GetvwInventoryNewPOItemByPONoDataAdapter
        ' A purchase order number is not an input here. The method has no parameters.
        Return PolicyInjection.Create(Of vwInventoryNewPOItemByPONoDataAdapter, IvwInventoryNewPOItemByPONoDataAdapter)()
    End Function

#End Region

#Region " vwInventoryNewPO Data Adapter Method "

    ''' <summary>
    ''' Overriding this getter changes only the vwInventoryNewPO adapter, not the item-level variant
    ''' above.
    ''' </summary>
    Public Overridable Function GetvwInventoryNewPODataAdapter() As IvwInventoryNewPODataAdapter Implements IDataAdapterFactory.GetvwInventoryNewPODataAdapter
        ' Each call builds a new vwInventoryNewPODataAdapter. Nothing is cached.
        Return PolicyInjection.Create(Of vwInventoryNewPODataAdapter, IvwInventoryNewPODataAdapter)()
    End Function

#End Region

#Region " vwInventoryNewJobItemByJobNo Data Adapter Method "

    ''' <summary>
    ''' This getter and GetiInventoryNewJobItemDataAdapter implement different interface members.
    ''' </summary>
    Public Overridable Function GetvwInventoryNewJobItemByJobNoDataAdapter() As IvwInventoryNewJobItemByJobNoDataAdapter Implements IDataAdapterFactory.GetvwInventoryNewJobItemByJobNoDataAdapter
        ' A job number is not passed. Create is called with an empty argument list.
        Return PolicyInjection.Create(Of vwInventoryNewJobItemByJobNoDataAdapter, IvwInventoryNewJobItemByJobNoDataAdapter)()
    End Function

#End Region

#Region " vwInventoryItemTrackingByInventoryItemTrackingID Data Adapter Method "

    ''' <summary>
    ''' One of six InventoryItemTracking view getters, each with its own type pair. None calls
    ''' another.
    ''' </summary>
    Public Overridable Function GetvwInventoryItemTrackingByInventoryItemTrackingIDDataAdapter() As IvwInventoryItemTrackingByInventoryItemTrackingIDDataAdapter Implements IDataAdapterFactory.GetvwInventoryItemTrackingByInventoryItemTrackingIDDataAdapter
        ' The tracking identifier is not supplied by the factory. The adapter gets no constructor
        ' input.
        Return PolicyInjection.Create(Of vwInventoryItemTrackingByInventoryItemTrackingIDDataAdapter, IvwInventoryItemTrackingByInventoryItemTrackingIDDataAdapter)()
    End Function

#End Region

#Region " vwInventoryItemTrackingByInventoryIDSerialNoPalletIDLotIDDateCode Data Adapter Method "

    ''' <summary>
    ''' The adapter type is named after its whole lookup key; this getter still takes no
    ''' arguments. Any key values go to the adapter's own members after it is created.
    ''' </summary>
    Public Overridable Function GetvwInventoryItemTrackingByInventoryIDSerialNoPalletIDLotIDDateCodeDataAdapter() As IvwInventoryItemTrackingByInventoryIDSerialNoPalletIDLotIDDateCodeDataAdapter Implements IDataAdapterFactory.GetvwInventoryItemTrackingByInventoryIDSerialNoPalletIDLotIDDateCodeDataAdapter
        ' The longest type pair in the class still follows the same call shape: one class, one
        ' interface, no arguments. Each call yields a new object.
        Return PolicyInjection.Create(Of vwInventoryItemTrackingByInventoryIDSerialNoPalletIDLotIDDateCodeDataAdapter, IvwInventoryItemTrackingByInventoryIDSerialNoPalletIDLotIDDateCodeDataAdapter)()
    End Function

#End Region

#Region " vwInventoryItemTrackingByInventoryIDSerialNoPalletID Data Adapter Method "

    ''' <summary>
    ''' Overriding this getter affects only the three-part key variant. The shorter and longer
    ''' variants keep their own bodies.
    ''' </summary>
    Public Overridable Function GetvwInventoryItemTrackingByInventoryIDSerialNoPalletIDDataAdapter() As IvwInventoryItemTrackingByInventoryIDSerialNoPalletIDDataAdapter Implements IDataAdapterFactory.GetvwInventoryItemTrackingByInventoryIDSerialNoPalletIDDataAdapter
        ' No serial number, pallet or inventory value is passed in. Construction uses the
        ' parameterless constructor.
        Return PolicyInjection.Create(Of vwInventoryItemTrackingByInventoryIDSerialNoPalletIDDataAdapter, IvwInventoryItemTrackingByInventoryIDSerialNoPalletIDDataAdapter)()
    End Function

#End Region

#Region " vwInventoryItemTrackingByInventoryIDSerialNo Data Adapter Method "

    ''' <summary>
    ''' GetvwInventoryItemTrackingByInventoryIDSerialNoDataAdapter is separate from the
    ''' InventoryID-only and longer-key getters around it.
    ''' </summary>
    Public Overridable Function GetvwInventoryItemTrackingByInventoryIDSerialNoDataAdapter() As IvwInventoryItemTrackingByInventoryIDSerialNoDataAdapter Implements IDataAdapterFactory.GetvwInventoryItemTrackingByInventoryIDSerialNoDataAdapter
        ' A failure while building this adapter surfaces to the caller. No fallback type is tried.
        Return PolicyInjection.Create(Of vwInventoryItemTrackingByInventoryIDSerialNoDataAdapter, IvwInventoryItemTrackingByInventoryIDSerialNoDataAdapter)()
    End Function

#End Region

#Region " vwInventoryItemTrackingByInventoryID Data Adapter Method "

    ''' <summary>
    ''' The InventoryID-only variant is a separate member. The factory does not build it from, or
    ''' forward it to, the longer-key getters.
    ''' </summary>
    Public Overridable Function GetvwInventoryItemTrackingByInventoryIDDataAdapter() As IvwInventoryItemTrackingByInventoryIDDataAdapter Implements IDataAdapterFactory.GetvwInventoryItemTrackingByInventoryIDDataAdapter
        ' Each call constructs a new adapter with no arguments and returns it typed as the
        ' interface.
        Return PolicyInjection.Create(Of vwInventoryItemTrackingByInventoryIDDataAdapter, IvwInventoryItemTrackingByInventoryIDDataAdapter)()
    End Function

#End Region

#Region " vwInventoryItemTracking Data Adapter Method "

    ''' <summary>
    ''' GetvwInventoryItemTrackingDataAdapter, GetiInventoryItemTrackingDataAdapter and
    ''' GetvwTempInventoryItemTrackingDataAdapter build three different types.
    ''' </summary>
    Public Overridable Function GetvwInventoryItemTrackingDataAdapter() As IvwInventoryItemTrackingDataAdapter Implements IDataAdapterFactory.GetvwInventoryItemTrackingDataAdapter
        ' The factory keeps no reference to the returned adapter, so its lifetime is up to the
        ' caller.
        Return PolicyInjection.Create(Of vwInventoryItemTrackingDataAdapter, IvwInventoryItemTrackingDataAdapter)()
    End Function

#End Region

#Region " vwInventoryByItemNoSiteIDLocationID Data Adapter Method "

    ''' <summary>
    ''' The ItemNo-based and ItemID-based inventory getters are independent members with separate
    ''' type pairs.
    ''' </summary>
    Public Overridable Function GetvwInventoryByItemNoSiteIDLocationIDDataAdapter() As IvwInventoryByItemNoSiteIDLocationIDDataAdapter Implements IDataAdapterFactory.GetvwInventoryByItemNoSiteIDLocationIDDataAdapter
        ' No item number, site or location value is passed. The factory supplies an empty argument
        ' list.
        Return PolicyInjection.Create(Of vwInventoryByItemNoSiteIDLocationIDDataAdapter, IvwInventoryByItemNoSiteIDLocationIDDataAdapter)()
    End Function

#End Region

#Region " vwInventoryByItemIDSiteIDLocationID Data Adapter Method "

    ''' <summary>
    ''' Overriding this getter changes only the ItemID-based variant that IDataAdapterFactory
    ''' callers receive.
    ''' </summary>
    Public Overridable Function GetvwInventoryByItemIDSiteIDLocationIDDataAdapter() As IvwInventoryByItemIDSiteIDLocationIDDataAdapter Implements IDataAdapterFactory.GetvwInventoryByItemIDSiteIDLocationIDDataAdapter
        ' Each call yields a new vwInventoryByItemIDSiteIDLocationIDDataAdapter, unrelated to
        ' earlier results.
        Return PolicyInjection.Create(Of vwInventoryByItemIDSiteIDLocationIDDataAdapter, IvwInventoryByItemIDSiteIDLocationIDDataAdapter)()
    End Function

#End Region

#Region " vwInventoryByInventoryID Data Adapter Method "

    ''' <summary>
    ''' Separate from GetvwInventoryDataAdapter and GetiInventoryDataAdapter. Each implements its
    ''' own interface member.
    ''' </summary>
    Public Overridable Function GetvwInventoryByInventoryIDDataAdapter() As IvwInventoryByInventoryIDDataAdapter Implements IDataAdapterFactory.GetvwInventoryByInventoryIDDataAdapter
        ' The inventory identifier does not reach the constructor, because this method takes none.
        Return PolicyInjection.Create(Of vwInventoryByInventoryIDDataAdapter, IvwInventoryByInventoryIDDataAdapter)()
    End Function

#End Region

#Region " vwInventory Data Adapter Method "

    ''' <summary>
    ''' GetvwInventoryDataAdapter is Overridable, so a subclass can swap in another
    ''' IvwInventoryDataAdapter for interface callers.
    ''' </summary>
    Public Overridable Function GetvwInventoryDataAdapter() As IvwInventoryDataAdapter Implements IDataAdapterFactory.GetvwInventoryDataAdapter
        ' Create's result is returned unchanged, with no Nothing check and no extra setup.
        Return PolicyInjection.Create(Of vwInventoryDataAdapter, IvwInventoryDataAdapter)()
    End Function

#End Region

#Region " vwGetItemOfPendingPO Data Adapter Method "

    ''' <summary>
    ''' This getter and GetvwGetInventoryByItemNoDataAdapter below are unrelated members despite the
    ''' shared prefix.
    ''' </summary>
    Public Overridable Function GetvwGetItemOfPendingPODataAdapter() As IvwGetItemOfPendingPODataAdapter Implements IDataAdapterFactory.GetvwGetItemOfPendingPODataAdapter
        ' A new vwGetItemOfPendingPODataAdapter is built per call with no arguments.
        Return PolicyInjection.Create(Of vwGetItemOfPendingPODataAdapter, IvwGetItemOfPendingPODataAdapter)()
    End Function

#End Region

#Region " vwGetInventoryByItemNo Data Adapter Method "

    ''' <summary>
    ''' Independent of GetvwInventoryByItemNoSiteIDLocationIDDataAdapter. The two return different
    ''' interface types.
    ''' </summary>
    Public Overridable Function GetvwGetInventoryByItemNoDataAdapter() As IvwGetInventoryByItemNoDataAdapter Implements IDataAdapterFactory.GetvwGetInventoryByItemNoDataAdapter
        ' Exceptions from construction or policy wrapping propagate directly from this line.
        Return PolicyInjection.Create(Of vwGetInventoryByItemNoDataAdapter, IvwGetInventoryByItemNoDataAdapter)()
    End Function

#End Region

#Region " vwDepartmentByName Data Adapter Method "

    ''' <summary>
    ''' GetvwDepartmentByNameDataAdapter, GetvwDepartmentDataAdapter and GetxDepartmentDataAdapter
    ''' are three separate virtual members.
    ''' </summary>
    Public Overridable Function GetvwDepartmentByNameDataAdapter() As IvwDepartmentByNameDataAdapter Implements IDataAdapterFactory.GetvwDepartmentByNameDataAdapter
        ' No department name is passed. The adapter starts from its parameterless constructor.
        Return PolicyInjection.Create(Of vwDepartmentByNameDataAdapter, IvwDepartmentByNameDataAdapter)()
    End Function

#End Region

#Region " vwDepartment Data Adapter Method "

    ''' <summary>
    ''' Overriding this getter affects only the plain vwDepartment adapter.
    ''' </summary>
    Public Overridable Function GetvwDepartmentDataAdapter() As IvwDepartmentDataAdapter Implements IDataAdapterFactory.GetvwDepartmentDataAdapter
        ' Each call constructs a new vwDepartmentDataAdapter and hands it back without keeping a
        ' reference.
        Return PolicyInjection.Create(Of vwDepartmentDataAdapter, IvwDepartmentDataAdapter)()
    End Function

#End Region

#Region " vwDefaults Data Adapter Method "

    ''' <summary>
    ''' GetvwDefaultsDataAdapter and GetxDefaultsDataAdapter build different types through separate
    ''' calls.
    ''' </summary>
    Public Overridable Function GetvwDefaultsDataAdapter() As IvwDefaultsDataAdapter Implements IDataAdapterFactory.GetvwDefaultsDataAdapter
        ' The returned object is typed as IvwDefaultsDataAdapter, matching Create's second type
        ' argument.
        Return PolicyInjection.Create(Of vwDefaultsDataAdapter, IvwDefaultsDataAdapter)()
    End Function

#End Region

#Region " vwCustomerContacts Data Adapter Method "

    ''' <summary>
    ''' This getter is separate from the Contacts getters further down. Each has its own interface
    ''' member.
    ''' </summary>
    Public Overridable Function GetvwCustomerContactsDataAdapter() As IvwCustomerContactsDataAdapter Implements IDataAdapterFactory.GetvwCustomerContactsDataAdapter
        ' A new vwCustomerContactsDataAdapter comes back on every call, with nothing shared
        ' between results.
        Return PolicyInjection.Create(Of vwCustomerContactsDataAdapter, IvwCustomerContactsDataAdapter)()
    End Function

#End Region

#Region " vwCustomerCompanyIDByCustomerName Data Adapter Method "

    ''' <summary>
    ''' Overriding this getter changes only the adapter whose type names a customer-name lookup.
    ''' Nothing else in the factory depends on it.
    ''' </summary>
    Public Overridable Function GetvwCustomerCompanyIDByCustomerNameDataAdapter() As IvwCustomerCompanyIDByCustomerNameDataAdapter Implements IDataAdapterFactory.GetvwCustomerCompanyIDByCustomerNameDataAdapter
        ' No customer name is supplied. Create is called with no constructor arguments.
        Return PolicyInjection.Create(Of vwCustomerCompanyIDByCustomerNameDataAdapter, IvwCustomerCompanyIDByCustomerNameDataAdapter)()
    End Function

#End Region

#Region " vwCountryByName Data Adapter Method "

    ''' <summary>
    ''' GetvwCountryByNameDataAdapter, GetvwCountriesDataAdapter and GetxCountriesDataAdapter are
    ''' independent members.
    ''' </summary>
    Public Overridable Function GetvwCountryByNameDataAdapter() As IvwCountryByNameDataAdapter Implements IDataAdapterFactory.GetvwCountryByNameDataAdapter
        ' The country name is not an input here. The adapter gets nothing from the factory.
        Return PolicyInjection.Create(Of vwCountryByNameDataAdapter, IvwCountryByNameDataAdapter)()
    End Function

#End Region

#Region " vwCountries Data Adapter Method "

    ''' <summary>
    ''' Reached through IDataAdapterFactory.GetvwCountriesDataAdapter. A subclass override replaces
    ''' what interface callers receive.
    ''' </summary>
    Public Overridable Function GetvwCountriesDataAdapter() As IvwCountriesDataAdapter Implements IDataAdapterFactory.GetvwCountriesDataAdapter
        ' Each call builds a new vwCountriesDataAdapter. No instance is reused.
        Return PolicyInjection.Create(Of vwCountriesDataAdapter, IvwCountriesDataAdapter)()
    End Function

#End Region

#Region " vwContactsByCompanyID Data Adapter Method "

    ''' <summary>
    ''' Four Contact view getters sit here, plus GetxContactsDataAdapter. Each builds its own type,
    ''' and none forwards to another.
    ''' </summary>
    Public Overridable Function GetvwContactsByCompanyIDDataAdapter() As IvwContactsByCompanyIDDataAdapter Implements IDataAdapterFactory.GetvwContactsByCompanyIDDataAdapter
        ' The company identifier is not passed to the constructor. The method has no parameters.
        Return PolicyInjection.Create(Of vwContactsByCompanyIDDataAdapter, IvwContactsByCompanyIDDataAdapter)()
    End Function

#End Region

#Region " vwContacts Data Adapter Method "

    ''' <summary>
    ''' Overriding GetvwContactsDataAdapter does not affect GetxContactsDataAdapter or the keyed
    ''' Contact getters.
    ''' </summary>
    Public Overridable Function GetvwContactsDataAdapter() As IvwContactsDataAdapter Implements IDataAdapterFactory.GetvwContactsDataAdapter
        ' A failure to build vwContactsDataAdapter propagates unchanged to the caller.
        Return PolicyInjection.Create(Of vwContactsDataAdapter, IvwContactsDataAdapter)()
    End Function

#End Region

#Region " vwContactByContactID Data Adapter Method "

    ''' <summary>
    ''' Separate from GetvwUserByContactIDDataAdapter, which builds a different type despite the
    ''' shared key in its name.
    ''' </summary>
    Public Overridable Function GetvwContactByContactIDDataAdapter() As IvwContactByContactIDDataAdapter Implements IDataAdapterFactory.GetvwContactByContactIDDataAdapter
        ' No contact identifier is supplied. Construction uses the parameterless constructor.
        Return PolicyInjection.Create(Of vwContactByContactIDDataAdapter, IvwContactByContactIDDataAdapter)()
    End Function

#End Region

#Region " vwContactByCompanyType Data Adapter Method "

    ''' <summary>
    ''' This getter is independent of the CompanyType getters further down. Each has its own type
    ''' pair.
    ''' </summary>
    Public Overridable Function GetvwContactByCompanyTypeDataAdapter() As IvwContactByCompanyTypeDataAdapter Implements IDataAdapterFactory.GetvwContactByCompanyTypeDataAdapter
        ' Each call returns a new vwContactByCompanyTypeDataAdapter with no arguments passed.
        Return PolicyInjection.Create(Of vwContactByCompanyTypeDataAdapter, IvwContactByCompanyTypeDataAdapter)()
    End Function

#End Region

#Region " vwConfigurations Data Adapter Method "

    ''' <summary>
    ''' GetvwConfigurationsDataAdapter and GetxConfigurationsDataAdapter are different members.
    ''' Neither is tied to the IDeklaritConfiguration property below.
    ''' </summary>
    Public Overridable Function GetvwConfigurationsDataAdapter() As IvwConfigurationsDataAdapter Implements IDataAdapterFactory.GetvwConfigurationsDataAdapter
        ' Create builds this adapter without reading Configuration.Instance or the configuration
        ' context in this method.
        Return PolicyInjection.Create(Of vwConfigurationsDataAdapter, IvwConfigurationsDataAdapter)()
    End Function

#End Region

#Region " vwCompanyTypes Data Adapter Method "

    ''' <summary>
    ''' Overriding this getter changes only the vwCompanyTypes adapter for interface callers.
    ''' </summary>
    Public Overridable Function GetvwCompanyTypesDataAdapter() As IvwCompanyTypesDataAdapter Implements IDataAdapterFactory.GetvwCompanyTypesDataAdapter
        ' A new vwCompanyTypesDataAdapter is built each time and returned without checks.
        Return PolicyInjection.Create(Of vwCompanyTypesDataAdapter, IvwCompanyTypesDataAdapter)()
    End Function

#End Region

#Region " vwCompanyTypeByName Data Adapter Method "

    ''' <summary>
    ''' The name-keyed CompanyType getter is separate from GetvwCompanyTypesDataAdapter and
    ''' GetxCompanyTypesDataAdapter.
    ''' </summary>
    Public Overridable Function GetvwCompanyTypeByNameDataAdapter() As IvwCompanyTypeByNameDataAdapter Implements IDataAdapterFactory.GetvwCompanyTypeByNameDataAdapter
        ' No company type name is passed. Create gets an empty argument list.
        Return PolicyInjection.Create(Of vwCompanyTypeByNameDataAdapter, IvwCompanyTypeByNameDataAdapter)()
    End Function

#End Region

#Region " vwCompanyInfoContacts Data Adapter Method "

    ''' <summary>
    ''' This getter builds its own type, unrelated to the other Company and Contact getters.
    ''' </summary>
    Public Overridable Function GetvwCompanyInfoContactsDataAdapter() As IvwCompanyInfoContactsDataAdapter Implements IDataAdapterFactory.GetvwCompanyInfoContactsDataAdapter
        ' Each call yields a new vwCompanyInfoContactsDataAdapter, and the factory does not track
        ' it.
        Return PolicyInjection.Create(Of vwCompanyInfoContactsDataAdapter, IvwCompanyInfoContactsDataAdapter)()
    End Function

#End Region

#Region " vwCompanyByCompanyTypeDataSet Data Adapter Method "

    ''' <summary>
    ''' Four Company lookup getters follow, each a separate member with its own type pair.
    ''' </summary>
    Public Overridable Function GetvwCompanyByCompanyTypeDataSetDataAdapter() As IvwCompanyByCompanyTypeDataSetDataAdapter Implements IDataAdapterFactory.GetvwCompanyByCompanyTypeDataSetDataAdapter
        ' The company type is not supplied as an argument. The adapter gets no input from the
        ' factory.
        Return PolicyInjection.Create(Of vwCompanyByCompanyTypeDataSetDataAdapter, IvwCompanyByCompanyTypeDataSetDataAdapter)()
    End Function

#End Region

#Region " vwCompanyByCompanyNameCompanyType Data Adapter Method "

    ''' <summary>
    ''' Overriding this two-value getter leaves the single-value CompanyName getter below unchanged.
    ''' </summary>
    Public Overridable Function GetvwCompanyByCompanyNameCompanyTypeDataAdapter() As IvwCompanyByCompanyNameCompanyTypeDataAdapter Implements IDataAdapterFactory.GetvwCompanyByCompanyNameCompanyTypeDataAdapter
        ' No company name or type reaches the constructor. The method takes no parameters.
        Return PolicyInjection.Create(Of vwCompanyByCompanyNameCompanyTypeDataAdapter, IvwCompanyByCompanyNameCompanyTypeDataAdapter)()
    End Function

#End Region

#Region " vwCompanyByCompanyName Data Adapter Method "

    ''' <summary>
    ''' Independent of GetvwCompanyByCompanyNameCompanyTypeDataAdapter above, despite the shared
    ''' name prefix.
    ''' </summary>
    Public Overridable Function GetvwCompanyByCompanyNameDataAdapter() As IvwCompanyByCompanyNameDataAdapter Implements IDataAdapterFactory.GetvwCompanyByCompanyNameDataAdapter
        ' A construction failure propagates out of this line. No alternative adapter is tried.
        Return PolicyInjection.Create(Of vwCompanyByCompanyNameDataAdapter, IvwCompanyByCompanyNameDataAdapter)()
    End Function

#End Region

#Region " vwCompanyByCode Data Adapter Method "

    ''' <summary>
    ''' GetvwCompanyByCodeDataAdapter is its own virtual member. The factory does not map codes to
    ''' names for it.
    ''' </summary>
    Public Overridable Function GetvwCompanyByCodeDataAdapter() As IvwCompanyByCodeDataAdapter Implements IDataAdapterFactory.GetvwCompanyByCodeDataAdapter
        ' Each call constructs a new vwCompanyByCodeDataAdapter with no arguments.
        Return PolicyInjection.Create(Of vwCompanyByCodeDataAdapter, IvwCompanyByCodeDataAdapter)()
    End Function

#End Region

#Region " vwCategoryByName Data Adapter Method "

    ''' <summary>
    ''' The name-keyed Category getter is separate from GetvwCategoryDataAdapter and
    ''' GetiCategoryDataAdapter.
    ''' </summary>
    Public Overridable Function GetvwCategoryByNameDataAdapter() As IvwCategoryByNameDataAdapter Implements IDataAdapterFactory.GetvwCategoryByNameDataAdapter
        ' No category name is passed to the adapter. Create receives no arguments.
        Return PolicyInjection.Create(Of vwCategoryByNameDataAdapter, IvwCategoryByNameDataAdapter)()
    End Function

#End Region

#Region " vwCategory Data Adapter Method "

    ''' <summary>
    ''' Overriding this getter changes only the plain vwCategory adapter that interface callers get.
    ''' </summary>
    Public Overridable Function GetvwCategoryDataAdapter() As IvwCategoryDataAdapter Implements IDataAdapterFactory.GetvwCategoryDataAdapter
        ' Create's result is returned as IvwCategoryDataAdapter, with no Nothing check.
        Return PolicyInjection.Create(Of vwCategoryDataAdapter, IvwCategoryDataAdapter)()
    End Function

#End Region

#Region " vwAssemblyKitItemByAssemblyKitIDItemID Data Adapter Method "

    ''' <summary>
    ''' The two-value AssemblyKitItem getter is independent of GetvwAssemblyKitItemDataAdapter and
    ''' GetiAssemblyKitItemDataAdapter.
    ''' </summary>
    Public Overridable Function GetvwAssemblyKitItemByAssemblyKitIDItemIDDataAdapter() As IvwAssemblyKitItemByAssemblyKitIDItemIDDataAdapter Implements IDataAdapterFactory.GetvwAssemblyKitItemByAssemblyKitIDItemIDDataAdapter
        ' Neither the kit identifier nor the item identifier is supplied. Construction takes no
        ' arguments.
        Return PolicyInjection.Create(Of vwAssemblyKitItemByAssemblyKitIDItemIDDataAdapter, IvwAssemblyKitItemByAssemblyKitIDItemIDDataAdapter)()
    End Function

#End Region

#Region " vwAssemblyKitItem Data Adapter Method "

    ''' <summary>
    ''' Reached through IDataAdapterFactory.GetvwAssemblyKitItemDataAdapter. A subclass override
    ''' applies to interface callers.
    ''' </summary>
    Public Overridable Function GetvwAssemblyKitItemDataAdapter() As IvwAssemblyKitItemDataAdapter Implements IDataAdapterFactory.GetvwAssemblyKitItemDataAdapter
        ' Each call builds a new vwAssemblyKitItemDataAdapter. Nothing is shared with earlier
        ' results.
        Return PolicyInjection.Create(Of vwAssemblyKitItemDataAdapter, IvwAssemblyKitItemDataAdapter)()
    End Function

#End Region

#Region " vwAddressTypes Data Adapter Method "

    ''' <summary>
    ''' GetvwAddressTypesDataAdapter and GetxAddressTypesDataAdapter are separate members with
    ''' separate types.
    ''' </summary>
    Public Overridable Function GetvwAddressTypesDataAdapter() As IvwAddressTypesDataAdapter Implements IDataAdapterFactory.GetvwAddressTypesDataAdapter
        ' A new adapter is returned per call. The factory keeps no reference to it.
        Return PolicyInjection.Create(Of vwAddressTypesDataAdapter, IvwAddressTypesDataAdapter)()
    End Function

#End Region

#Region " vwAddressTypeByName Data Adapter Method "

    ''' <summary>
    ''' The name-keyed AddressType getter is independent of the plain AddressTypes getter above.
    ''' </summary>
    Public Overridable Function GetvwAddressTypeByNameDataAdapter() As IvwAddressTypeByNameDataAdapter Implements IDataAdapterFactory.GetvwAddressTypeByNameDataAdapter
        ' No address type name is passed. Create gets an empty argument list.
        Return PolicyInjection.Create(Of vwAddressTypeByNameDataAdapter, IvwAddressTypeByNameDataAdapter)()
    End Function

#End Region

#Region " vwAddress Data Adapter Method "

    ''' <summary>
    ''' GetvwAddressDataAdapter and GetxAddressesDataAdapter build unrelated types through separate
    ''' calls.
    ''' </summary>
    Public Overridable Function GetvwAddressDataAdapter() As IvwAddressDataAdapter Implements IDataAdapterFactory.GetvwAddressDataAdapter
        ' Exceptions from building vwAddressDataAdapter reach the caller unchanged.
        Return PolicyInjection.Create(Of vwAddressDataAdapter, IvwAddressDataAdapter)()
    End Function

#End Region

#Region " xUsers Data Adapter Method "

    ''' <summary>
    ''' The x-prefixed adapters use the same creation pattern as the vw-prefixed and i-prefixed
    ''' ones. Each is a separate class paired with its own interface, and this factory treats
    ''' none of them specially.
    ''' </summary>
    Public Overridable Function GetxUsersDataAdapter() As IxUsersDataAdapter Implements IDataAdapterFactory.GetxUsersDataAdapter
        ' Like the vw getters, this passes no arguments, so xUsersDataAdapter starts from its
        ' parameterless constructor.
        Return PolicyInjection.Create(Of xUsersDataAdapter, IxUsersDataAdapter)()
    End Function

#End Region

#Region " xSuburbs Data Adapter Method "

    ''' <summary>
    ''' Overriding GetxSuburbsDataAdapter does not change GetvwSuburbsDataAdapter. Each is a
    ''' separate virtual member.
    ''' </summary>
    Public Overridable Function GetxSuburbsDataAdapter() As IxSuburbsDataAdapter Implements IDataAdapterFactory.GetxSuburbsDataAdapter
        ' Each call constructs a new xSuburbsDataAdapter, and the result is returned without
        ' checks.
        Return PolicyInjection.Create(Of xSuburbsDataAdapter, IxSuburbsDataAdapter)()
    End Function

#End Region

#Region " xStatus Data Adapter Method "

    ''' <summary>
    ''' Reached through IDataAdapterFactory.GetxStatusDataAdapter. A subclass override is what
    ''' interface callers receive.
    ''' </summary>
    Public Overridable Function GetxStatusDataAdapter() As IxStatusDataAdapter Implements IDataAdapterFactory.GetxStatusDataAdapter
        ' A failure while building xStatusDataAdapter propagates to the caller.
        Return PolicyInjection.Create(Of xStatusDataAdapter, IxStatusDataAdapter)()
    End Function

#End Region

#Region " xStates Data Adapter Method "

    ''' <summary>
    ''' GetxStatesDataAdapter builds a different type from GetvwStatesDataAdapter, through its own
    ''' Create call.
    ''' </summary>
    Public Overridable Function GetxStatesDataAdapter() As IxStatesDataAdapter Implements IDataAdapterFactory.GetxStatesDataAdapter
        ' No constructor arguments are passed. The adapter gets nothing from the factory.
        Return PolicyInjection.Create(Of xStatesDataAdapter, IxStatesDataAdapter)()
    End Function

#End Region

#Region " xSalutation Data Adapter Method "

    ''' <summary>
    ''' Independent of the two vwSalute getters. Each has its own interface member and type pair.
    ''' </summary>
    Public Overridable Function GetxSalutationDataAdapter() As IxSalutationDataAdapter Implements IDataAdapterFactory.GetxSalutationDataAdapter
        ' Each call yields a new xSalutationDataAdapter, which the factory does not keep.
        Return PolicyInjection.Create(Of xSalutationDataAdapter, IxSalutationDataAdapter)()
    End Function

#End Region

#Region " xPrivileges Data Adapter Method "

    ''' <summary>
    ''' Overriding this getter affects only the x-prefixed privileges adapter.
    ''' </summary>
    Public Overridable Function GetxPrivilegesDataAdapter() As IxPrivilegesDataAdapter Implements IDataAdapterFactory.GetxPrivilegesDataAdapter
        ' Create's result type equals the declared return type, IxPrivilegesDataAdapter, so no
        ' conversion is made.
        Return PolicyInjection.Create(Of xPrivilegesDataAdapter, IxPrivilegesDataAdapter)()
    End Function

#End Region

#Region " xPostcodes Data Adapter Method "

    ''' <summary>
    ''' GetxPostcodesDataAdapter is separate from the vwPostcodes getters and builds its own type.
    ''' </summary>
    Public Overridable Function GetxPostcodesDataAdapter() As IxPostcodesDataAdapter Implements IDataAdapterFactory.GetxPostcodesDataAdapter
        ' A new xPostcodesDataAdapter is built each call from its parameterless constructor.
        Return PolicyInjection.Create(Of xPostcodesDataAdapter, IxPostcodesDataAdapter)()
    End Function

#End Region

#Region " xLicenseServer Data Adapter Method "

    ''' <summary>
    ''' This getter and GetxLicensesDataAdapter below are separate members with different type
    ''' pairs.
    ''' </summary>
    Public Overridable Function GetxLicenseServerDataAdapter() As IxLicenseServerDataAdapter Implements IDataAdapterFactory.GetxLicenseServerDataAdapter
        ' Exceptions from Create are not handled here and surface to the caller.
        Return PolicyInjection.Create(Of xLicenseServerDataAdapter, IxLicenseServerDataAdapter)()
    End Function

#End Region

#Region " xLicenses Data Adapter Method "

    ''' <summary>
    ''' Overriding GetxLicensesDataAdapter leaves GetvwLicensesDataAdapter and
    ''' GetxLicenseServerDataAdapter unchanged.
    ''' </summary>
    Public Overridable Function GetxLicensesDataAdapter() As IxLicensesDataAdapter Implements IDataAdapterFactory.GetxLicensesDataAdapter
        ' Each call returns a new xLicensesDataAdapter, with nothing cached.
        Return PolicyInjection.Create(Of xLicensesDataAdapter, IxLicensesDataAdapter)()
    End Function

#End Region

#Region " xErrorLogging Data Adapter Method "

    ''' <summary>
    ''' This getter follows the same uncaught-exception behaviour as the rest. If building
    ''' xErrorLoggingDataAdapter fails, that failure reaches the caller directly.
    ''' </summary>
    Public Overridable Function GetxErrorLoggingDataAdapter() As IxErrorLoggingDataAdapter Implements IDataAdapterFactory.GetxErrorLoggingDataAdapter
        ' No arguments are passed, so the adapter starts from its own parameterless state.
        Return PolicyInjection.Create(Of xErrorLoggingDataAdapter, IxErrorLoggingDataAdapter)()
    End Function

#End Region

#Region " xDepartment Data Adapter Method "

    ''' <summary>
    ''' GetxDepartmentDataAdapter is independent of the two vwDepartment getters.
    ''' </summary>
    Public Overridable Function GetxDepartmentDataAdapter() As IxDepartmentDataAdapter Implements IDataAdapterFactory.GetxDepartmentDataAdapter
        ' A new xDepartmentDataAdapter is built per call and returned typed as the interface.
        Return PolicyInjection.Create(Of xDepartmentDataAdapter, IxDepartmentDataAdapter)()
    End Function

#End Region

#Region " xDefaults Data Adapter Method "

    ''' <summary>
    ''' Reached through IDataAdapterFactory.GetxDefaultsDataAdapter. An override in a subclass
    ''' applies to interface callers.
    ''' </summary>
    Public Overridable Function GetxDefaultsDataAdapter() As IxDefaultsDataAdapter Implements IDataAdapterFactory.GetxDefaultsDataAdapter
        ' Create's result is returned without a Nothing check or extra setup.
        Return PolicyInjection.Create(Of xDefaultsDataAdapter, IxDefaultsDataAdapter)()
    End Function

#End Region

#Region " xCountries Data Adapter Method "

    ''' <summary>
    ''' GetxCountriesDataAdapter builds a different type from GetvwCountriesDataAdapter.
    ''' </summary>
    Public Overridable Function GetxCountriesDataAdapter() As IxCountriesDataAdapter Implements IDataAdapterFactory.GetxCountriesDataAdapter
        ' Each call constructs a new xCountriesDataAdapter from its parameterless constructor.
        Return PolicyInjection.Create(Of xCountriesDataAdapter, IxCountriesDataAdapter)()
    End Function

#End Region

#Region " xContacts Data Adapter Method "

    ''' <summary>
    ''' Overriding this getter changes only the x-prefixed contacts adapter, not the vwContacts
    ''' getters.
    ''' </summary>
    Public Overridable Function GetxContactsDataAdapter() As IxContactsDataAdapter Implements IDataAdapterFactory.GetxContactsDataAdapter
        ' A construction failure propagates unchanged. The factory holds no state that could be
        ' left half-updated.
        Return PolicyInjection.Create(Of xContactsDataAdapter, IxContactsDataAdapter)()
    End Function

#End Region

#Region " xContactAttachmentType Data Adapter Method "

    ''' <summary>
    ''' The attachment-type getter is a separate member from GetxContactAttachmentDataAdapter below.
    ''' </summary>
    Public Overridable Function GetxContactAttachmentTypeDataAdapter() As IxContactAttachmentTypeDataAdapter Implements IDataAdapterFactory.GetxContactAttachmentTypeDataAdapter
        ' No arguments are passed to the xContactAttachmentTypeDataAdapter constructor.
        Return PolicyInjection.Create(Of xContactAttachmentTypeDataAdapter, IxContactAttachmentTypeDataAdapter)()
    End Function

#End Region

#Region " xContactAttachment Data Adapter Method "

    ''' <summary>
    ''' Independent of the attachment-type getter above, with its own interface member and type
    ''' pair.
    ''' </summary>
    Public Overridable Function GetxContactAttachmentDataAdapter() As IxContactAttachmentDataAdapter Implements IDataAdapterFactory.GetxContactAttachmentDataAdapter
        ' Each call yields a new xContactAttachmentDataAdapter that the factory does not track.
        Return PolicyInjection.Create(Of xContactAttachmentDataAdapter, IxContactAttachmentDataAdapter)()
    End Function

#End Region

#Region " xConfigurations Data Adapter Method "

    ''' <summary>
    ''' GetxConfigurationsDataAdapter does not read or change Configuration.Instance. It only builds
    ''' an adapter.
    ''' </summary>
    Public Overridable Function GetxConfigurationsDataAdapter() As IxConfigurationsDataAdapter Implements IDataAdapterFactory.GetxConfigurationsDataAdapter
        ' A new xConfigurationsDataAdapter comes back per call, built with no constructor input.
        Return PolicyInjection.Create(Of xConfigurationsDataAdapter, IxConfigurationsDataAdapter)()
    End Function

#End Region

#Region " xCompanyTypes Data Adapter Method "

    ''' <summary>
    ''' Overriding this getter affects only the x-prefixed company types adapter.
    ''' </summary>
    Public Overridable Function GetxCompanyTypesDataAdapter() As IxCompanyTypesDataAdapter Implements IDataAdapterFactory.GetxCompanyTypesDataAdapter
        ' Create's result is returned as IxCompanyTypesDataAdapter, with no conversion and no
        ' check.
        Return PolicyInjection.Create(Of xCompanyTypesDataAdapter, IxCompanyTypesDataAdapter)()
    End Function

#End Region

#Region " xCompanies Data Adapter Method "

    ''' <summary>
    ''' GetxCompaniesDataAdapter is separate from GetvwCompaniesDataAdapter at the top of the view
    ''' group.
    ''' </summary>
    Public Overridable Function GetxCompaniesDataAdapter() As IxCompaniesDataAdapter Implements IDataAdapterFactory.GetxCompaniesDataAdapter
        ' Exceptions from building xCompaniesDataAdapter reach the caller directly.
        Return PolicyInjection.Create(Of xCompaniesDataAdapter, IxCompaniesDataAdapter)()
    End Function

#End Region

#Region " xAddressTypes Data Adapter Method "

    ''' <summary>
    ''' Reached through IDataAdapterFactory.GetxAddressTypesDataAdapter. A subclass override applies
    ''' to interface callers.
    ''' </summary>
    Public Overridable Function GetxAddressTypesDataAdapter() As IxAddressTypesDataAdapter Implements IDataAdapterFactory.GetxAddressTypesDataAdapter
        ' Each call builds a new xAddressTypesDataAdapter with no arguments.
        Return PolicyInjection.Create(Of xAddressTypesDataAdapter, IxAddressTypesDataAdapter)()
    End Function

#End Region

#Region " xAddresses Data Adapter Method "

    ''' <summary>
    ''' GetxAddressesDataAdapter and GetvwAddressDataAdapter build unrelated types through separate
    ''' calls.
    ''' </summary>
    Public Overridable Function GetxAddressesDataAdapter() As IxAddressesDataAdapter Implements IDataAdapterFactory.GetxAddressesDataAdapter
        ' The result goes back unchanged, and the factory keeps no reference to it.
        Return PolicyInjection.Create(Of xAddressesDataAdapter, IxAddressesDataAdapter)()
    End Function

#End Region

#Region " iUserContact Data Adapter Method "

    ''' <summary>
    ''' The i-prefixed getters from here on follow the same shape. Each is Overridable and bound to
    ''' its own IDataAdapterFactory member.
    ''' </summary>
    Public Overridable Function GetiUserContactDataAdapter() As IiUserContactDataAdapter Implements IDataAdapterFactory.GetiUserContactDataAdapter
        ' No arguments reach iUserContactDataAdapter. Any user or contact value it uses cannot
        ' come from this factory.
        Return PolicyInjection.Create(Of iUserContactDataAdapter, IiUserContactDataAdapter)()
    End Function

#End Region

#Region " iTransfer Data Adapter Method "

    ''' <summary>
    ''' GetiTransferDataAdapter and GetvwTransferDataAdapter build different types. Overriding one
    ''' leaves the other alone.
    ''' </summary>
    Public Overridable Function GetiTransferDataAdapter() As IiTransferDataAdapter Implements IDataAdapterFactory.GetiTransferDataAdapter
        ' The adapter is built without any transaction from GetDeklaritTransaction. Joining the
        ' two, if needed, is up to the caller.
        Return PolicyInjection.Create(Of iTransferDataAdapter, IiTransferDataAdapter)()
    End Function

#End Region

#Region " iTransactionType Data Adapter Method "

    ''' <summary>
    ''' A separate member from GetiTransactionDataAdapter below, with its own type pair.
    ''' </summary>
    Public Overridable Function GetiTransactionTypeDataAdapter() As IiTransactionTypeDataAdapter Implements IDataAdapterFactory.GetiTransactionTypeDataAdapter
        ' Each call constructs a new iTransactionTypeDataAdapter from its parameterless
        ' constructor.
        Return PolicyInjection.Create(Of iTransactionTypeDataAdapter, IiTransactionTypeDataAdapter)()
    End Function

#End Region

#Region " iTransaction Data Adapter Method "

    ''' <summary>
    ''' Despite its name, this getter does not call GetDeklaritTransaction. It builds an adapter
    ''' through Create like the others.
    ''' </summary>
    Public Overridable Function GetiTransactionDataAdapter() As IiTransactionDataAdapter Implements IDataAdapterFactory.GetiTransactionDataAdapter
        ' The returned iTransactionDataAdapter is a new object per call and is not tracked by the
        ' factory.
        Return PolicyInjection.Create(Of iTransactionDataAdapter, IiTransactionDataAdapter)()
    End Function

#End Region

#Region " iTempPick Data Adapter Method "

    ''' <summary>
    ''' GetiTempPickDataAdapter and GetvwiTempPickDataAdapter implement different interface members.
    ''' </summary>
    Public Overridable Function GetiTempPickDataAdapter() As IiTempPickDataAdapter Implements IDataAdapterFactory.GetiTempPickDataAdapter
        ' Exceptions from building iTempPickDataAdapter propagate to the caller unchanged.
        Return PolicyInjection.Create(Of iTempPickDataAdapter, IiTempPickDataAdapter)()
    End Function

#End Region

#Region " iTempItem Data Adapter Method "

    ''' <summary>
    ''' Overriding this getter affects only the iTempItem adapter, not GetvwTempItemDataAdapter.
    ''' </summary>
    Public Overridable Function GetiTempItemDataAdapter() As IiTempItemDataAdapter Implements IDataAdapterFactory.GetiTempItemDataAdapter
        ' No constructor arguments are passed. The adapter starts from its own default state.
        Return PolicyInjection.Create(Of iTempItemDataAdapter, IiTempItemDataAdapter)()
    End Function

#End Region

#Region " iTempInventoryItemTracking Data Adapter Method "

    ''' <summary>
    ''' Separate from the vw-prefixed TempInventoryItemTracking getter. Each builds its own type.
    ''' </summary>
    Public Overridable Function GetiTempInventoryItemTrackingDataAdapter() As IiTempInventoryItemTrackingDataAdapter Implements IDataAdapterFactory.GetiTempInventoryItemTrackingDataAdapter
        ' A new iTempInventoryItemTrackingDataAdapter is built on each call.
        Return PolicyInjection.Create(Of iTempInventoryItemTrackingDataAdapter, IiTempInventoryItemTrackingDataAdapter)()
    End Function

#End Region

#Region " iTempInventory Data Adapter Method "

    ''' <summary>
    ''' Reached through IDataAdapterFactory.GetiTempInventoryDataAdapter. A subclass override
    ''' applies to interface callers.
    ''' </summary>
    Public Overridable Function GetiTempInventoryDataAdapter() As IiTempInventoryDataAdapter Implements IDataAdapterFactory.GetiTempInventoryDataAdapter
        ' Create's result is returned as is, typed as IiTempInventoryDataAdapter.
        Return PolicyInjection.Create(Of iTempInventoryDataAdapter, IiTempInventoryDataAdapter)()
    End Function

#End Region

#Region " iTax Data Adapter Method "

    ''' <summary>
    ''' GetiTaxDataAdapter builds a different type from the two vwTax getters.
    ''' </summary>
    Public Overridable Function GetiTaxDataAdapter() As IiTaxDataAdapter Implements IDataAdapterFactory.GetiTaxDataAdapter
        ' Each call yields a new iTaxDataAdapter with no arguments supplied.
        Return PolicyInjection.Create(Of iTaxDataAdapter, IiTaxDataAdapter)()
    End Function

#End Region

#Region " iStockTakeLevel Data Adapter Method "

    ''' <summary>
    ''' Overriding this getter affects only the stock-take-level adapter.
    ''' GetiInventoryStockTakeDataAdapter is separate.
    ''' </summary>
    Public Overridable Function GetiStockTakeLevelDataAdapter() As IiStockTakeLevelDataAdapter Implements IDataAdapterFactory.GetiStockTakeLevelDataAdapter
        ' A construction failure here propagates directly to the caller.
        Return PolicyInjection.Create(Of iStockTakeLevelDataAdapter, IiStockTakeLevelDataAdapter)()
    End Function

#End Region

#Region " iSite Data Adapter Method "

    ''' <summary>
    ''' GetiSiteDataAdapter is independent of the vwSite and vwSiteBySiteID getters.
    ''' </summary>
    Public Overridable Function GetiSiteDataAdapter() As IiSiteDataAdapter Implements IDataAdapterFactory.GetiSiteDataAdapter
        ' A new iSiteDataAdapter comes back per call, and nothing is cached.
        Return PolicyInjection.Create(Of iSiteDataAdapter, IiSiteDataAdapter)()
    End Function

#End Region

#Region " iSaleOrderItem Data Adapter Method "

    ''' <summary>
    ''' This getter and GetiSaleOrderDataAdapter below build separate types through separate calls.
    ''' </summary>
    Public Overridable Function GetiSaleOrderItemDataAdapter() As IiSaleOrderItemDataAdapter Implements IDataAdapterFactory.GetiSaleOrderItemDataAdapter
        ' No sale order value is passed. The adapter is built from its parameterless constructor.
        Return PolicyInjection.Create(Of iSaleOrderItemDataAdapter, IiSaleOrderItemDataAdapter)()
    End Function

#End Region

#Region " iSaleOrder Data Adapter Method "

    ''' <summary>
    ''' Overriding GetiSaleOrderDataAdapter does not change the vwSaleOrder getters.
    ''' </summary>
    Public Overridable Function GetiSaleOrderDataAdapter() As IiSaleOrderDataAdapter Implements IDataAdapterFactory.GetiSaleOrderDataAdapter
        ' Each call returns a new iSaleOrderDataAdapter, not tracked by the factory.
        Return PolicyInjection.Create(Of iSaleOrderDataAdapter, IiSaleOrderDataAdapter)()
    End Function

#End Region

#Region " iPurchaseOrderItem Data Adapter Method "

    ''' <summary>
    ''' Separate from GetiPurchaseOrderDataAdapter below and from the vwPurchaseOrderItem getters.
    ''' </summary>
    Public Overridable Function GetiPurchaseOrderItemDataAdapter() As IiPurchaseOrderItemDataAdapter Implements IDataAdapterFactory.GetiPurchaseOrderItemDataAdapter
        ' Exceptions from Create are not handled here and reach the caller.
        Return PolicyInjection.Create(Of iPurchaseOrderItemDataAdapter, IiPurchaseOrderItemDataAdapter)()
    End Function

#End Region

#Region " iPurchaseOrder Data Adapter Method "

    ''' <summary>
    ''' Reached through IDataAdapterFactory.GetiPurchaseOrderDataAdapter. A subclass override
    ''' applies to interface callers.
    ''' </summary>
    Public Overridable Function GetiPurchaseOrderDataAdapter() As IiPurchaseOrderDataAdapter Implements IDataAdapterFactory.GetiPurchaseOrderDataAdapter
        ' A new iPurchaseOrderDataAdapter is built per call with no constructor input.
        Return PolicyInjection.Create(Of iPurchaseOrderDataAdapter, IiPurchaseOrderDataAdapter)()
    End Function

#End Region

#Region " iPreBuiltTransfer Data Adapter Method "

    ''' <summary>
    ''' GetiPreBuiltTransferDataAdapter builds a different type from
    ''' GetvwPreBuiltTransferDataAdapter.
    ''' </summary>
    Public Overridable Function GetiPreBuiltTransferDataAdapter() As IiPreBuiltTransferDataAdapter Implements IDataAdapterFactory.GetiPreBuiltTransferDataAdapter
        ' Create's result is returned unchanged, with no Nothing check.
        Return PolicyInjection.Create(Of iPreBuiltTransferDataAdapter, IiPreBuiltTransferDataAdapter)()
    End Function

#End Region

#Region " iPickingSlipItem Data Adapter Method "

    ''' <summary>
    ''' This getter and GetiPickingSlipDataAdapter below are separate members with separate type
    ''' pairs.
    ''' </summary>
    Public Overridable Function GetiPickingSlipItemDataAdapter() As IiPickingSlipItemDataAdapter Implements IDataAdapterFactory.GetiPickingSlipItemDataAdapter
        ' Each call constructs a new iPickingSlipItemDataAdapter from its parameterless
        ' constructor.
        Return PolicyInjection.Create(Of iPickingSlipItemDataAdapter, IiPickingSlipItemDataAdapter)()
    End Function

#End Region

#Region " iPickingSlip Data Adapter Method "

    ''' <summary>
    ''' Overriding this getter affects only the picking slip adapter, not the item or list getters
    ''' around it.
    ''' </summary>
    Public Overridable Function GetiPickingSlipDataAdapter() As IiPickingSlipDataAdapter Implements IDataAdapterFactory.GetiPickingSlipDataAdapter
        ' A failure while building iPickingSlipDataAdapter propagates out of this line.
        Return PolicyInjection.Create(Of iPickingSlipDataAdapter, IiPickingSlipDataAdapter)()
    End Function

#End Region

#Region " iPickingList Data Adapter Method "

    ''' <summary>
    ''' GetiPickingListDataAdapter is independent of the two PickingSlip getters above.
    ''' </summary>
    Public Overridable Function GetiPickingListDataAdapter() As IiPickingListDataAdapter Implements IDataAdapterFactory.GetiPickingListDataAdapter
        ' A new iPickingListDataAdapter is returned per call, and the factory keeps no reference.
        Return PolicyInjection.Create(Of iPickingListDataAdapter, IiPickingListDataAdapter)()
    End Function

#End Region

#Region " iPallet Data Adapter Method "

    ''' <summary>
    ''' Separate from GetvwPalletDataAdapter and the name-keyed pallet getter. Each builds its own
    ''' type.
    ''' </summary>
    Public Overridable Function GetiPalletDataAdapter() As IiPalletDataAdapter Implements IDataAdapterFactory.GetiPalletDataAdapter
        ' No arguments are passed, so the pallet adapter starts from its own default state.
        Return PolicyInjection.Create(Of iPalletDataAdapter, IiPalletDataAdapter)()
    End Function

#End Region

#Region " iLot Data Adapter Method "

    ''' <summary>
    ''' Reached through IDataAdapterFactory.GetiLotDataAdapter. A subclass override applies to
    ''' interface callers.
    ''' </summary>
    Public Overridable Function GetiLotDataAdapter() As IiLotDataAdapter Implements IDataAdapterFactory.GetiLotDataAdapter
        ' Each call builds a new iLotDataAdapter with nothing reused.
        Return PolicyInjection.Create(Of iLotDataAdapter, IiLotDataAdapter)()
    End Function

#End Region

#Region " iLocation Data Adapter Method "

    ''' <summary>
    ''' GetiLocationDataAdapter builds a different type from the three vwLocation getters.
    ''' </summary>
    Public Overridable Function GetiLocationDataAdapter() As IiLocationDataAdapter Implements IDataAdapterFactory.GetiLocationDataAdapter
        ' Exceptions from constructing iLocationDataAdapter reach the caller unchanged.
        Return PolicyInjection.Create(Of iLocationDataAdapter, IiLocationDataAdapter)()
    End Function

#End Region

#Region " iKitItems Data Adapter Method "

    ''' <summary>
    ''' Overriding this getter affects only the kit items adapter, not the AssemblyKitItem getters.
    ''' </summary>
    Public Overridable Function GetiKitItemsDataAdapter() As IiKitItemsDataAdapter Implements IDataAdapterFactory.GetiKitItemsDataAdapter
        ' A new iKitItemsDataAdapter is built per call, with no constructor arguments.
        Return PolicyInjection.Create(Of iKitItemsDataAdapter, IiKitItemsDataAdapter)()
    End Function

#End Region

#Region " iJobItem Data Adapter Method "

    ''' <summary>
    ''' GetiJobItemDataAdapter is separate from GetiJobDataAdapter and the vwJobItem getters.
    ''' </summary>
    Public Overridable Function GetiJobItemDataAdapter() As IiJobItemDataAdapter Implements IDataAdapterFactory.GetiJobItemDataAdapter
        ' Create's result is returned as IiJobItemDataAdapter without checks.
        Return PolicyInjection.Create(Of iJobItemDataAdapter, IiJobItemDataAdapter)()
    End Function

#End Region

#Region " iItemTracking Data Adapter Method "

    ''' <summary>
    ''' This getter and GetiInventoryItemTrackingDataAdapter below build unrelated types.
    ''' </summary>
    Public Overridable Function GetiItemTrackingDataAdapter() As IiItemTrackingDataAdapter Implements IDataAdapterFactory.GetiItemTrackingDataAdapter
        ' Each call yields a new iItemTrackingDataAdapter that the factory does not track.
        Return PolicyInjection.Create(Of iItemTrackingDataAdapter, IiItemTrackingDataAdapter)()
    End Function

#End Region

#Region " iItemPrice Data Adapter Method "

    ''' <summary>
    ''' Reached through IDataAdapterFactory.GetiItemPriceDataAdapter. It is independent of the
    ''' vwItemPriceByItemID getter.
    ''' </summary>
    Public Overridable Function GetiItemPriceDataAdapter() As IiItemPriceDataAdapter Implements IDataAdapterFactory.GetiItemPriceDataAdapter
        ' A failure while building iItemPriceDataAdapter propagates to the caller.
        Return PolicyInjection.Create(Of iItemPriceDataAdapter, IiItemPriceDataAdapter)()
    End Function

#End Region

#Region " iItemCheckOut Data Adapter Method "

    ''' <summary>
    ''' GetiItemCheckOutDataAdapter is separate from GetiInventoryCheckOutDataAdapter further down.
    ''' </summary>
    Public Overridable Function GetiItemCheckOutDataAdapter() As IiItemCheckOutDataAdapter Implements IDataAdapterFactory.GetiItemCheckOutDataAdapter
        ' No arguments reach the constructor. The adapter starts from its default state.
        Return PolicyInjection.Create(Of iItemCheckOutDataAdapter, IiItemCheckOutDataAdapter)()
    End Function

#End Region

#Region " iItem Data Adapter Method "

    ''' <summary>
    ''' Overriding GetiItemDataAdapter does not change the many vwItem getters. Each is its own
    ''' virtual member.
    ''' </summary>
    Public Overridable Function GetiItemDataAdapter() As IiItemDataAdapter Implements IDataAdapterFactory.GetiItemDataAdapter
        ' Each call returns a new iItemDataAdapter, with nothing cached in the factory.
        Return PolicyInjection.Create(Of iItemDataAdapter, IiItemDataAdapter)()
    End Function

#End Region

#Region " iInventoryStockTake Data Adapter Method "

    ''' <summary>
    ''' This getter and GetiStockTakeLevelDataAdapter build separate types through separate calls.
    ''' </summary>
    Public Overridable Function GetiInventoryStockTakeDataAdapter() As IiInventoryStockTakeDataAdapter Implements IDataAdapterFactory.GetiInventoryStockTakeDataAdapter
        ' Create's result is returned unchanged, typed as IiInventoryStockTakeDataAdapter.
        Return PolicyInjection.Create(Of iInventoryStockTakeDataAdapter, IiInventoryStockTakeDataAdapter)()
    End Function

#End Region

#Region " iInventoryRemove Data Adapter Method "

    ''' <summary>
    ''' GetiInventoryRemoveDataAdapter is one of several i-prefixed inventory getters, each with its
    ''' own type pair.
    ''' </summary>
    Public Overridable Function GetiInventoryRemoveDataAdapter() As IiInventoryRemoveDataAdapter Implements IDataAdapterFactory.GetiInventoryRemoveDataAdapter
        ' Exceptions from building iInventoryRemoveDataAdapter reach the caller directly.
        Return PolicyInjection.Create(Of iInventoryRemoveDataAdapter, IiInventoryRemoveDataAdapter)()
    End Function

#End Region

#Region " iInventoryReceive Data Adapter Method "

    ''' <summary>
    ''' Reached through IDataAdapterFactory.GetiInventoryReceiveDataAdapter. A subclass override
    ''' applies to interface callers.
    ''' </summary>
    Public Overridable Function GetiInventoryReceiveDataAdapter() As IiInventoryReceiveDataAdapter Implements IDataAdapterFactory.GetiInventoryReceiveDataAdapter
        ' A new iInventoryReceiveDataAdapter is built per call with no arguments.
        Return PolicyInjection.Create(Of iInventoryReceiveDataAdapter, IiInventoryReceiveDataAdapter)()
    End Function

#End Region

#Region " iInventoryNewPOItem Data Adapter Method "

    ''' <summary>
    ''' Separate from GetiInventoryNewPODataAdapter below and from the vwInventoryNewPOItemByPONo
    ''' getter.
    ''' </summary>
    Public Overridable Function GetiInventoryNewPOItemDataAdapter() As IiInventoryNewPOItemDataAdapter Implements IDataAdapterFactory.GetiInventoryNewPOItemDataAdapter
        ' Each call constructs a new adapter, and the factory keeps no reference to it.
        Return PolicyInjection.Create(Of iInventoryNewPOItemDataAdapter, IiInventoryNewPOItemDataAdapter)()
    End Function

#End Region

#Region " iInventoryNewPO Data Adapter Method "

    ''' <summary>
    ''' Overriding this getter affects only the iInventoryNewPO adapter.
    ''' </summary>
    Public Overridable Function GetiInventoryNewPODataAdapter() As IiInventoryNewPODataAdapter Implements IDataAdapterFactory.GetiInventoryNewPODataAdapter
        ' No purchase order value is supplied. The adapter gets no constructor input.
        Return PolicyInjection.Create(Of iInventoryNewPODataAdapter, IiInventoryNewPODataAdapter)()
    End Function

#End Region

#Region " iInventoryNewJobItem Data Adapter Method "

    ''' <summary>
    ''' GetiInventoryNewJobItemDataAdapter is independent of GetiInventoryNewJobDataAdapter below.
    ''' </summary>
    Public Overridable Function GetiInventoryNewJobItemDataAdapter() As IiInventoryNewJobItemDataAdapter Implements IDataAdapterFactory.GetiInventoryNewJobItemDataAdapter
        ' A failure while building iInventoryNewJobItemDataAdapter propagates out of this line.
        Return PolicyInjection.Create(Of iInventoryNewJobItemDataAdapter, IiInventoryNewJobItemDataAdapter)()
    End Function

#End Region

#Region " iInventoryNewJob Data Adapter Method "

    ''' <summary>
    ''' Reached through IDataAdapterFactory.GetiInventoryNewJobDataAdapter. It builds its own type.
    ''' </summary>
    Public Overridable Function GetiInventoryNewJobDataAdapter() As IiInventoryNewJobDataAdapter Implements IDataAdapterFactory.GetiInventoryNewJobDataAdapter
        ' Each call returns a new iInventoryNewJobDataAdapter without checks.
        Return PolicyInjection.Create(Of iInventoryNewJobDataAdapter, IiInventoryNewJobDataAdapter)()
    End Function

#End Region

#Region " iInventoryNewItem Data Adapter Method "

    ''' <summary>
    ''' Separate from GetiItemDataAdapter and the other inventory getters. It has its own type pair.
    ''' </summary>
    Public Overridable Function GetiInventoryNewItemDataAdapter() As IiInventoryNewItemDataAdapter Implements IDataAdapterFactory.GetiInventoryNewItemDataAdapter
        ' No arguments are passed. The new-item adapter starts from its default state.
        Return PolicyInjection.Create(Of iInventoryNewItemDataAdapter, IiInventoryNewItemDataAdapter)()
    End Function

#End Region

#Region " iInventoryMove Data Adapter Method "

    ''' <summary>
    ''' Overriding this getter affects only the inventory move adapter.
    ''' </summary>
    Public Overridable Function GetiInventoryMoveDataAdapter() As IiInventoryMoveDataAdapter Implements IDataAdapterFactory.GetiInventoryMoveDataAdapter
        ' A new iInventoryMoveDataAdapter comes back per call, with nothing cached.
        Return PolicyInjection.Create(Of iInventoryMoveDataAdapter, IiInventoryMoveDataAdapter)()
    End Function

#End Region

#Region " iInventoryItemTracking Data Adapter Method "

    ''' <summary>
    ''' GetiInventoryItemTrackingDataAdapter builds a different type from the vw-prefixed and temp
    ''' tracking getters.
    ''' </summary>
    Public Overridable Function GetiInventoryItemTrackingDataAdapter() As IiInventoryItemTrackingDataAdapter Implements IDataAdapterFactory.GetiInventoryItemTrackingDataAdapter
        ' Exceptions from Create are not caught and reach the caller.
        Return PolicyInjection.Create(Of iInventoryItemTrackingDataAdapter, IiInventoryItemTrackingDataAdapter)()
    End Function

#End Region

#Region " iInventoryCheckOut Data Adapter Method "

    ''' <summary>
    ''' GetiInventoryCheckOutDataAdapter and GetiInventoryCheckInDataAdapter below are separate
    ''' members with separate types.
    ''' </summary>
    Public Overridable Function GetiInventoryCheckOutDataAdapter() As IiInventoryCheckOutDataAdapter Implements IDataAdapterFactory.GetiInventoryCheckOutDataAdapter
        ' Each call builds a new iInventoryCheckOutDataAdapter from its parameterless constructor.
        Return PolicyInjection.Create(Of iInventoryCheckOutDataAdapter, IiInventoryCheckOutDataAdapter)()
    End Function

#End Region

#Region " iInventoryCheckIn Data Adapter Method "

    ''' <summary>
    ''' Reached through IDataAdapterFactory.GetiInventoryCheckInDataAdapter. A subclass override
    ''' applies to interface callers.
    ''' </summary>
    Public Overridable Function GetiInventoryCheckInDataAdapter() As IiInventoryCheckInDataAdapter Implements IDataAdapterFactory.GetiInventoryCheckInDataAdapter
        ' The returned adapter is new per call and is not tracked by the factory.
        Return PolicyInjection.Create(Of iInventoryCheckInDataAdapter, IiInventoryCheckInDataAdapter)()
    End Function

#End Region

#Region " iInventory Data Adapter Method "

    ''' <summary>
    ''' GetiInventoryDataAdapter is independent of GetvwInventoryDataAdapter and the other inventory
    ''' getters.
    ''' </summary>
    Public Overridable Function GetiInventoryDataAdapter() As IiInventoryDataAdapter Implements IDataAdapterFactory.GetiInventoryDataAdapter
        ' Create's result is returned unchanged, typed as IiInventoryDataAdapter.
        Return PolicyInjection.Create(Of iInventoryDataAdapter, IiInventoryDataAdapter)()
    End Function

#End Region

#Region " iGoodsReceived Data Adapter Method "

    ''' <summary>
    ''' Overriding this getter affects only the goods-received adapter.
    ''' </summary>
    Public Overridable Function GetiGoodsReceivedDataAdapter() As IiGoodsReceivedDataAdapter Implements IDataAdapterFactory.GetiGoodsReceivedDataAdapter
        ' A failure while building iGoodsReceivedDataAdapter propagates to the caller.
        Return PolicyInjection.Create(Of iGoodsReceivedDataAdapter, IiGoodsReceivedDataAdapter)()
    End Function

#End Region

#Region " iDateCode Data Adapter Method "

    ''' <summary>
    ''' GetiDateCodeDataAdapter is a separate member with its own type pair.
    ''' </summary>
    Public Overridable Function GetiDateCodeDataAdapter() As IiDateCodeDataAdapter Implements IDataAdapterFactory.GetiDateCodeDataAdapter
        ' Each call constructs a new iDateCodeDataAdapter with no arguments.
        Return PolicyInjection.Create(Of iDateCodeDataAdapter, IiDateCodeDataAdapter)()
    End Function

#End Region

#Region " iCategory Data Adapter Method "

    ''' <summary>
    ''' Separate from GetvwCategoryDataAdapter and the name-keyed category getter. Each builds its
    ''' own type.
    ''' </summary>
    Public Overridable Function GetiCategoryDataAdapter() As IiCategoryDataAdapter Implements IDataAdapterFactory.GetiCategoryDataAdapter
        ' A new iCategoryDataAdapter is returned per call, and the factory keeps no reference.
        Return PolicyInjection.Create(Of iCategoryDataAdapter, IiCategoryDataAdapter)()
    End Function

#End Region

#Region " iAssemblyKitItem Data Adapter Method "

    ''' <summary>
    ''' GetiAssemblyKitItemDataAdapter is independent of the two vwAssemblyKitItem getters.
    ''' Overriding it changes only this adapter for interface callers.
    ''' </summary>
    Public Overridable Function GetiAssemblyKitItemDataAdapter() As IiAssemblyKitItemDataAdapter Implements IDataAdapterFactory.GetiAssemblyKitItemDataAdapter
        ' This is the last adapter getter. A new adapter needs its own interface member on
        ' IDataAdapterFactory and a matching Overridable getter here, or this class no longer
        ' compiles against that interface.
        Return PolicyInjection.Create(Of iAssemblyKitItemDataAdapter, IiAssemblyKitItemDataAdapter)()
    End Function

#End Region

#Region " IDeklaritTransaction Method "

    ''' <summary>
    ''' Unlike the adapter getters, this method is not Overridable, so a subclass cannot replace
    ''' it by overriding. The transaction is also built with New, not PolicyInjection.Create, so
    ''' no injected policies wrap it. The level is forwarded unchecked, and any value of
    ''' System.Data.IsolationLevel reaches the DeklaritTransaction constructor as given. Each
    ''' call returns a fresh transaction that the factory does not track afterwards.
    ''' </summary>
    Public Function GetDeklaritTransaction(ByVal level As System.Data.IsolationLevel) As Deklarit.Data.IDeklaritTransaction Implements IConnectedDataAdapterFactory.GetDeklaritTransaction
        ' The isolation level goes straight into the DeklaritTransaction constructor. Whether
        ' the connection accepts that level is decided there, not in this factory.
        Return New DeklaritTransaction(level)
    End Function

    ''' <summary>
    ''' With no level given, the isolation level is whatever the parameterless
    ''' DeklaritTransaction constructor chooses; this method sets none. This overload is also
    ''' not Overridable and is not wrapped by policy injection.
    ''' </summary>
    Public Function GetDeklaritTransaction() As Deklarit.Data.IDeklaritTransaction Implements IConnectedDataAdapterFactory.GetDeklaritTransaction
        ' Both overloads implement IConnectedDataAdapterFactory.GetDeklaritTransaction, and Visual
        ' Basic picks between them by argument count. Like the overload above, each call builds a
        ' new DeklaritTransaction, and no adapter getter in this class reads it.
        Return New DeklaritTransaction
    End Function

#End Region

#Region " Enterprise Library Configuration Context Method "

    ''' <summary>
    ''' The interface types this property as Object, so callers get no compile-time check. Only
    ''' the setter enforces the IConfigurationSource type, at run time. The value lives on
    ''' EnterpriseLibrary.Instance, not in this class, and the getter returns whatever was last
    ''' stored there.
    ''' </summary>
    Public Property EnterpriseLibraryConfigurationContext() As Object Implements IConnectedDataAdapterFactory.EnterpriseLibraryConfigurationContext
        Get
            ' This reads shared state reached through EnterpriseLibrary.Instance. The factory
            ' keeps no copy, so another instance or other code that sets the context changes
            ' what this getter returns.
            Return EnterpriseLibrary.Instance.ConfigurationContext
        End Get
        Set(ByVal Value As Object)
            ' DirectCast throws InvalidCastException for any value that does not implement
            ' IConfigurationSource, even though the property accepts Object. No conversion is
            ' tried. Nothing passes the cast unchanged and is stored as Nothing.
            EnterpriseLibrary.Instance.ConfigurationContext = DirectCast(Value, IConfigurationSource)
        End Set
    End Property

#End Region

#Region " IDeklaritConfiguration Method "

    ''' <summary>
    ''' The property has the same name as its interface type, so the type is written fully qualified
    ''' to keep the two apart. Unlike EnterpriseLibraryConfigurationContext, the property is
    ''' strongly typed, so a value of the wrong type is rejected at compile time rather than by a
    ''' cast at run time.
    ''' </summary>
    Public Property IDeklaritConfiguration() As Deklarit.Configuration.IDeklaritConfiguration Implements Deklarit.Configuration.IConnectedDataAdapterFactory.IDeklaritConfiguration
        Get
            ' This returns the shared Configuration.Instance, not a copy, so changes made
            ' through the returned object are seen by every other user of that instance.
            Return Configuration.Instance
        End Get
        Set(ByVal Value As Deklarit.Configuration.IDeklaritConfiguration)
            ' Value is stored without any check, so Nothing replaces the current
            ' configuration. The instance lives on Configuration.Instance rather than in this
            ' factory. Later reads through any factory, or through Configuration.Instance
            ' directly, see the new object.
            Configuration.Instance = Value
        End Set
    End Property

#End Region

End Class
