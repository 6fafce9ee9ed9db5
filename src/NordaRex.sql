-- NordaRex database schema (SQL Server); run as one batch
CREATE TABLE [eaAsset] (
    [AssetID] bigint NOT NULL PRIMARY KEY,
    [AssetNo] varchar(50) NULL,
    [AssetIsDisposed] bit NULL,
    [AssetIsCheckedOut] bit NULL,
    [LocationID] bigint NULL,
    [DepartmentID] bigint NULL,
    [ConditionID] bigint NULL,
    [MaintenanceID] bigint NULL,
    [AssetTypeID] bigint NULL,
    [AssetIsMaintained] bit NULL,
    [AssetSerialNo] varchar(50) NULL
);
CREATE TABLE [eaAssetAttachment] (
    [AssetAttachmentID] bigint NOT NULL PRIMARY KEY,
    [AssetAttachmentFileName] varchar(250) NULL,
    [AssetID] bigint NULL,
    [AttachmentTypeID] bigint NULL
);
CREATE TABLE [eaAssetCategory] (
    [AssetCategoryID] bigint NOT NULL PRIMARY KEY,
    [AssetCategoryDescription] varchar(50) NULL
);
CREATE TABLE [eaAssetType] (
    [AssetTypeID] bigint NOT NULL PRIMARY KEY,
    [AssetTypeName] varchar(50) NULL,
    [AssetTypeDescription] varchar(250) NULL,
    [AssetTypeModel] varchar(50) NULL,
    [AssetTypeLength] decimal(18,4) NULL,
    [AssetTypeWidth] decimal(18,4) NULL,
    [AssetTypeHeight] decimal(18,4) NULL,
    [AssetTypeWeight] decimal(18,4) NULL,
    [AssetTypeCheckoutLength] int NULL,
    [AssetManufacturerID] int NULL,
    [AssetTypeIsActive] bit NULL,
    [AssetCategoryID] bigint NULL,
    [CompanyID] bigint NULL
);
CREATE TABLE [eaCondition] (
    [ConditionID] bigint NOT NULL PRIMARY KEY,
    [ConditionDescription] varchar(50) NULL
);
CREATE TABLE [eaDepreciation] (
    [DepreciationID] bigint NOT NULL PRIMARY KEY,
    [DepreciationPurchaseOrder] varchar(50) NULL,
    [DepreciationBeginDate] datetime NULL,
    [DepreciationPurchaseDate] datetime NULL,
    [DepreciationLastDepreciationDate] datetime NULL,
    [DepreciationPurchaseCost] money NULL,
    [DepreciationSalvageValue] money NULL,
    [AssetID] bigint NULL,
    [DepreciationClassID] bigint NULL
);
CREATE TABLE [eaDepreciationClass] (
    [DepreciationClassID] bigint NOT NULL PRIMARY KEY,
    [DepreciationClassName] varchar(50) NULL,
    [DepreciationClassPercentage] decimal(18,4) NULL,
    [DepreciationClassYears] int NULL,
    [DepreciationClassMonths] int NULL,
    [DepreciationClassMethodID] bigint NULL
);
CREATE TABLE [eaDiscrepancy] (
    [DiscrepancyID] bigint NOT NULL PRIMARY KEY,
    [DiscrepancyAssetNo] varchar(50) NULL,
    [LocationID] bigint NULL,
    [DiscrepancyStatusID] bigint NULL
);
CREATE TABLE [eaLocation] (
    [LocationID] bigint NOT NULL PRIMARY KEY,
    [LocationDescription] varchar(250) NULL,
    [SiteID] bigint NULL,
    [LocationName] varchar(50) NULL
);
CREATE TABLE [eaMaintenance] (
    [MaintenanceID] bigint NOT NULL PRIMARY KEY,
    [MaintenanceInstructions] varchar(500) NULL,
    [MaintenanceStartDate] datetime NULL,
    [MaintenanceAssignedToID] bigint NULL,
    [MaintenanceWarrantyEnds] datetime NULL,
    [MaintenanceWarrantyBegins] datetime NULL,
    [MaintenanceWarrantyProvider] varchar(50) NULL,
    [MaintenanceIsActive] bit NULL,
    [MaintenanceOccursID] bigint NULL
);
CREATE TABLE [eaMaintenanceOccurs] (
    [MaintenanceOccursID] bigint NOT NULL PRIMARY KEY,
    [MaintenanceOccursDescription] varchar(50) NULL
);
CREATE TABLE [eaMobileCheckOut] (
    [MobileCheckOutID] bigint NOT NULL PRIMARY KEY,
    [MobileCheckOutAssetNo] varchar(50) NULL,
    [MobileCheckOutDueDate] datetime NULL,
    [ContactID] bigint NULL
);
CREATE TABLE [eaMobileDispose] (
    [MobileDisposeID] bigint NOT NULL PRIMARY KEY,
    [MobileDisposeAssetNo] varchar(50) NULL,
    [ReasonID] bigint NULL
);
CREATE TABLE [eaMobileNewAsset] (
    [MobileNewAssetID] bigint NOT NULL PRIMARY KEY,
    [NewAssetNo] varchar(50) NULL,
    [NewAssetTypeCode] varchar(50) NULL,
    [NewAssetSiteBarcode] varchar(50) NULL,
    [NewAssetLocationCode] varchar(50) NULL,
    [NewAssetDescription] varchar(250) NULL,
    [NewAssetSerialNo] varchar(50) NULL,
    [NewAssetDepartmentCode] varchar(50) NULL
);
CREATE TABLE [eaReason] (
    [ReasonID] bigint NOT NULL PRIMARY KEY,
    [ReasonDescription] varchar(50) NULL,
    [ReasonNo] int NULL
);
CREATE TABLE [eaSite] (
    [SiteID] bigint NOT NULL PRIMARY KEY,
    [SiteDescription] varchar(250) NULL,
    [SiteName] varchar(50) NULL
);
CREATE TABLE [eaTransactionTypes] (
    [TransactionTypeID] bigint IDENTITY(1,1) NOT NULL PRIMARY KEY
);
CREATE TABLE [iAssemblyItems] (
    [AssemblyItemID] bigint NOT NULL PRIMARY KEY,
    [AssemblyItemQuantity] int NULL,
    [ItemID] bigint NULL,
    [AssemblyID] int NULL
);
CREATE TABLE [iCategory] (
    [CategoryID] bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [CategoryDescription] nvarchar(100) NULL
);
CREATE TABLE [iTax] (
    [TaxID] bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [TaxAmount] money NULL
);
CREATE TABLE [iItem] (
    [ItemID] bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [ItemNo] nvarchar(50) NULL,
    [ItemBarcodeNo] nvarchar(50) NULL,
    [ItemAltNo] nvarchar(50) NULL,
    [ItemSupplierPartNo] nvarchar(50) NULL,
    [ItemDescription] nvarchar(500) NULL,
    [ItemCategoryNo] nvarchar(50) NULL,
    [ItemCheckoutLength] int NULL,
    [ItemManufacturerCompanyName] nvarchar(250) NULL,
    [ItemSupplierCompanyName] nvarchar(250) NULL,
    [ItemTrackedBySerialNumber] bit NULL,
    [ItemTrackedByPallet] bit NULL,
    [ItemTrackedByLot] bit NULL,
    [ItemTrackedByDateCode] bit NULL,
    [ItemUserRequirementByPO] bit NULL,
    [ItemUserRequirementBySupplier] bit NULL,
    [ItemUserRequirementByCustomer] bit NULL,
    [ItemUnitOfMeasure] nvarchar(50) NULL,
    [ItemDimensionUnit] nvarchar(50) NULL,
    [ItemLength] decimal(18,4) NULL,
    [ItemWidth] decimal(18,4) NULL,
    [ItemHeight] decimal(18,4) NULL,
    [ItemWeightUnit] nvarchar(50) NULL,
    [ItemWeight] decimal(18,4) NULL,
    [ItemNotes] nvarchar(500) NULL,
    [ItemType] nvarchar(50) NULL,
    [ItemIsInactive] bit NULL,
    [TaxID] bigint NULL REFERENCES [iTax] ([TaxID]),
    [CategoryID] bigint NULL REFERENCES [iCategory] ([CategoryID]),
    [iManufacturerCompanyID] bigint NULL,
    [iSupplierCompanyID] bigint NULL
);
CREATE TABLE [iAssemblyKitItem] (
    [AssemblyKitItemID] bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [AssemblyKitItemQuantity] int NULL,
    [ItemID] bigint NULL REFERENCES [iItem] ([ItemID]),
    [AssemblyKitID] int NULL
);
CREATE TABLE [iDateCode] (
    [DateCodeID] bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [DateCodeDescription] nvarchar(50) NULL,
    [DateCodeIsActive] bit NULL
);
CREATE TABLE [xCompanies] (
    [CompanyID] bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [CompanyTypeID] bigint NULL,
    [CompanyIsActive] bit NULL,
    [CompanyName] nvarchar(250) NULL,
    [CompanyABN] nvarchar(50) NULL,
    [CompanyCode] nvarchar(50) NULL,
    [CompanyShow] bit NULL
);
CREATE TABLE [iPurchaseOrder] (
    [PurchaseOrderID] bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [PurchaseOrderNo] nvarchar(50) NULL,
    [PurchaseOrderDatePlaced] datetime NULL,
    [PurchaseOrderDateRequired] datetime NULL,
    [PurchaseOrderStatus] nvarchar(50) NULL,
    [PurchaseOrderSupplierName] nvarchar(50) NULL,
    [PurchaseOrderSupplierEmail] nvarchar(50) NULL,
    [PurchaseOrderRequisitioner] nvarchar(50) NULL,
    [PurchaseOrderConfirmingTo] nvarchar(50) NULL,
    [PurchaseOrderShipTo] nvarchar(500) NULL,
    [PurchaseOrderShipvia] nvarchar(100) NULL,
    [PurchaseOrderNote] nvarchar(500) NULL,
    [PurchaseOrderIsClosed] bit NULL,
    [iSupplierCompanyID] bigint NULL REFERENCES [xCompanies] ([CompanyID])
);
CREATE TABLE [xContacts] (
    [ContactID] bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [ContactLastName] nvarchar(50) NULL,
    [ContactCode] nvarchar(50) NULL,
    [ContactFirstName] nvarchar(50) NULL,
    [ContactIsActive] bit NULL,
    [SalutationID] bigint NULL,
    [CompanyID] bigint NULL,
    [DepartmentID] bigint NULL
);
CREATE TABLE [iGoodsReceived] (
    [GoodsReceivedID] bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [GoodsReceivedQty] int NULL,
    [GoodsReceivedDateTime] datetime NULL,
    [GoodsReceivedNote] nvarchar(200) NULL,
    [PurchaseOrderID] bigint NULL REFERENCES [iPurchaseOrder] ([PurchaseOrderID]),
    [ItemID] bigint NULL REFERENCES [iItem] ([ItemID]),
    [iEmployeeContactContactID] bigint NULL REFERENCES [xContacts] ([ContactID])
);
CREATE TABLE [iSite] (
    [SiteID] bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [SiteName] nvarchar(250) NULL
);
CREATE TABLE [iLocation] (
    [LocationID] bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [LocationName] nvarchar(250) NULL,
    [SiteID] bigint NULL REFERENCES [iSite] ([SiteID]),
    [iLocationDescription] AS ([LocationName]),
    [iLocationIsInactive] bit NOT NULL DEFAULT 0,
    [iLocationID] AS ([LocationID])
);
CREATE TABLE [iInventory] (
    [InventoryID] bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [InventoryInStockQty] int NULL,
    [InventoryMinStockQty] int NULL,
    [InventoryMaxStockQty] int NULL,
    [InventoryReorderStockQty] int NULL,
    [InventoryPackedQty] int NULL,
    [InventoryItemTrackingSelect] bit NULL,
    [ItemID] bigint NULL REFERENCES [iItem] ([ItemID]),
    [LocationID] bigint NULL REFERENCES [iLocation] ([LocationID])
);
CREATE TABLE [iLot] (
    [LotID] bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [LotDescription] nvarchar(50) NULL
);
CREATE TABLE [iPallet] (
    [PalletID] bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [PalletDescription] nvarchar(50) NULL
);
CREATE TABLE [iInventoryItemTracking] (
    [InventoryItemTrackingID] bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [SerialNumber] nvarchar(50) NULL,
    [DateCode] nvarchar(50) NULL,
    [Quantity] int NULL,
    [CheckOutQuantity] int NULL,
    [InventoryID] bigint NULL REFERENCES [iInventory] ([InventoryID]),
    [PalletID] bigint NULL,
    [LotID] bigint NULL,
    [PalletIDReference] AS (NULLIF([PalletID], 0)) PERSISTED REFERENCES [iPallet] ([PalletID]),
    [LotIDReference] AS (NULLIF([LotID], 0)) PERSISTED REFERENCES [iLot] ([LotID])
);
CREATE TABLE [iInventoryCheckIn] (
    [InventoryCheckInID] bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [InventoryCheckInDate] datetime NULL,
    [InventoryCheckInUsername] nvarchar(50) NULL,
    [InventoryCheckInQuantity] int NULL,
    [InventoryCheckInNote] nvarchar(500) NULL,
    [InventoryItemTrackingID] bigint NULL REFERENCES [iInventoryItemTracking] ([InventoryItemTrackingID])
);
CREATE TABLE [iInventoryCheckOut] (
    [InventoryCheckOutID] bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [InventoryCheckOutDate] datetime NULL,
    [InventoryCheckOutUserName] nvarchar(50) NULL,
    [InventoryCheckOutQuantity] int NULL,
    [InventoryCheckOutFirstName] nvarchar(50) NULL,
    [InventoryCheckOutLastName] nvarchar(50) NULL,
    [InventoryCheckOutSiteName] nvarchar(50) NULL,
    [InventoryCheckOutLocationName] nvarchar(50) NULL,
    [InventoryCheckOutJobNo] nvarchar(50) NULL,
    [InventoryCheckOutDueDate] datetime NULL,
    [InventoryCheckOutNote] nvarchar(500) NULL,
    [InventoryItemTrackingID] bigint NULL REFERENCES [iInventoryItemTracking] ([InventoryItemTrackingID])
);
CREATE TABLE [iInventoryMove] (
    [InventoryMoveID] bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [InventoryMoveDate] datetime NULL,
    [InventoryMoveUserName] nvarchar(50) NULL,
    [InventoryMoveInventoryID] int NULL,
    [InventoryMoveQty] int NULL,
    [inventoryMoveSiteName] nvarchar(50) NULL,
    [InventoryMoveLocationName] nvarchar(50) NULL
);
CREATE TABLE [iInventoryNewItem] (
    [InventoryNewItemID] bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [InventoryNewItemDate] datetime NULL,
    [InventoryNewItemUserName] nvarchar(50) NULL,
    [InventoryNewItemItemNo] nvarchar(50) NULL,
    [InventoryNewItemAltItemNo] nvarchar(50) NULL,
    [InventoryNewItemDescription] nvarchar(500) NULL,
    [InventoryNewItemCostPrice] money NULL,
    [InventoryNewItemSalePrice] money NULL
);
CREATE TABLE [iInventoryNewJob] (
    [InventoryNewJobID] bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [InventoryNewJobDate] datetime NULL,
    [InventoryNewJobUserName] nvarchar(50) NULL,
    [InventoryNewJobNo] nvarchar(50) NULL,
    [InventoryNewJobSite] nvarchar(50) NULL,
    [InventoryNewJobLocation] nvarchar(50) NULL,
    [InventoryNewJobStartDate] datetime NULL,
    [InventoryNewJobFinishDate] datetime NULL
);
CREATE TABLE [iInventoryNewJobItem] (
    [InventoryNewJobItemID] bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [InventoryNewJobItemDate] datetime NULL,
    [InventoryNewJobItemUserName] nvarchar(50) NULL,
    [NewJobNo] nvarchar(50) NULL,
    [NewJobItemNo] nvarchar(50) NULL,
    [NewJobItemQty] int NULL
);
CREATE TABLE [iInventoryNewPO] (
    [InventoryNewPOID] bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [InventoryNewPODate] datetime NULL,
    [InventoryNewPOUserName] nvarchar(50) NULL,
    [InventoryNewPONo] nvarchar(50) NULL,
    [InventoryNewPODatePlaced] datetime NULL,
    [InventoryNewPODateRequired] datetime NULL,
    [InventoryNewPOShipTo] nvarchar(500) NULL
);
CREATE TABLE [iInventoryNewPOItem] (
    [InventoryNewPOItemID] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [InventoryNewPOItemDate] datetime NULL,
    [InventoryNewPOItemUserName] nvarchar(50) NULL,
    [NewPONo] nvarchar(50) NULL,
    [NewPOItemNo] nvarchar(50) NULL,
    [InventoryNewPOItemQty] int NULL
);
CREATE TABLE [iInventoryReceive] (
    [InventoryReceiveID] bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [InventoryReceiveDate] datetime NULL,
    [InventoryReceiveUserName] nvarchar(50) NULL,
    [InventoryReceiveQuantity] int NULL,
    [InventoryReceivePONumber] nvarchar(50) NULL,
    [InventoryReceiveSupplier] nvarchar(50) NULL,
    [InventoryReceiveCustomer] nvarchar(50) NULL,
    [InventoryReceiveNote] nvarchar(500) NULL,
    [InventoryItemTrackingID] bigint NULL REFERENCES [iInventoryItemTracking] ([InventoryItemTrackingID]),
    [ContactID] bigint NULL,
    [InventoryReceiveQty] AS ([InventoryReceiveQuantity])
);
CREATE TABLE [iInventoryRemove] (
    [InventoryRemoveID] bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [InventoryRemoveDate] datetime NULL,
    [InventoryRemoveUserName] nvarchar(50) NULL,
    [InventoryRemoveQuantity] int NULL,
    [InventoryRemoveFirstName] nvarchar(50) NULL,
    [InventoryRemoveLastName] nvarchar(50) NULL,
    [InventoryRemoveSiteName] nvarchar(50) NULL,
    [InventoryRemoveLocationName] nvarchar(50) NULL,
    [InventoryRemoveJobNo] nvarchar(50) NULL,
    [InventoryRemoveNote] nvarchar(500) NULL,
    [InventoryItemTrackingID] bigint NULL REFERENCES [iInventoryItemTracking] ([InventoryItemTrackingID])
);
CREATE TABLE [iInventoryStockTake] (
    [InventoryStockTakeID] bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [InventoryStockTakeDate] datetime NULL,
    [InventoryStockTakeUserName] nvarchar(50) NULL,
    [InventoryStockTakeInventoryID] int NULL,
    [InventoryStockTakePreviousQty] int NULL,
    [InventoryStockTakeCurrentQty] int NULL,
    [InventoryStockTakeDateStamp] datetime NULL
);
CREATE TABLE [iJob] (
    [JobID] bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [JobNo] nvarchar(50) NULL,
    [JobStartDate] datetime NULL,
    [JobFinishDate] datetime NULL,
    [JobDescription] nvarchar(1500) NULL,
    [JobSite] nvarchar(50) NULL,
    [JobLocation] nvarchar(50) NULL,
    [JobCustomerName] nvarchar(50) NULL,
    [JobContact] nvarchar(50) NULL,
    [JobPercentageComplete] int NULL,
    [JobIsComplete] bit NULL,
    [JobIsInactive] bit NULL,
    [iEmployeeContactContactID] bigint NULL REFERENCES [xContacts] ([ContactID])
);
CREATE TABLE [iItemCheckOut] (
    [ItemCheckOutID] bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [ItemCheckOutDateTime] datetime NULL,
    [ItemCheckOutNote] nvarchar(500) NULL,
    [ItemCheckOutSerialNumber] nvarchar(50) NULL,
    [ItemCheckOutIsReturned] bit NULL,
    [ItemCheckOutReturnDateTime] datetime NULL,
    [ItemID] bigint NULL REFERENCES [iItem] ([ItemID]),
    [PalletID] bigint NULL REFERENCES [iPallet] ([PalletID]),
    [LotID] bigint NULL REFERENCES [iLot] ([LotID]),
    [ContactID] bigint NULL REFERENCES [xContacts] ([ContactID]),
    [JobID] bigint NULL REFERENCES [iJob] ([JobID]),
    [LocationID] bigint NULL REFERENCES [iLocation] ([LocationID])
);
CREATE TABLE [iItemPrice] (
    [ItemPriceID] bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [ItemPriceEffectiveDate] datetime NULL,
    [ItemCost] money NULL,
    [ItemAverageCost] money NULL,
    [ItemSalePrice] money NULL,
    [ItemSalePriceLevel1] money NULL,
    [ItemSalePriceLevel2] money NULL,
    [ItemSalePriceLevel3] money NULL,
    [ItemSalePriceLevel4] money NULL,
    [ItemSalePriceLevel5] money NULL,
    [ItemPriceEffective] bit NULL,
    [ItemID] bigint NULL REFERENCES [iItem] ([ItemID])
);
CREATE TABLE [iItemTracking] (
    [ItemTrackingID] bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [ItemTrackingSerialNumber] nvarchar(50) NULL,
    [IsInInventory] bit NULL,
    [PalletID] bigint NULL REFERENCES [iPallet] ([PalletID]),
    [LotID] bigint NULL REFERENCES [iLot] ([LotID]),
    [InventoryID] bigint NULL REFERENCES [iInventory] ([InventoryID])
);
CREATE TABLE [iJobItem] (
    [JobItemID] bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [JobItemQty] int NULL,
    [JobID] bigint NULL REFERENCES [iJob] ([JobID]),
    [ItemID] bigint NULL REFERENCES [iItem] ([ItemID])
);
CREATE TABLE [iKitItems] (
    [KitItemID] bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [KitID] int NULL,
    [KitItemQuantity] int NULL,
    [ItemID] bigint NULL REFERENCES [iItem] ([ItemID])
);
CREATE TABLE [iPickingSlip] (
    [PickingSlipID] bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [PickingSlipNo] nvarchar(50) NULL,
    [PickingSlipTitle] nvarchar(50) NULL,
    [PickingSlipDateTime] datetime NULL,
    [PickingSlipNote] nvarchar(500) NULL
);
CREATE TABLE [iPickingList] (
    [PickingListID] bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [PickingListQty] int NULL,
    [PickingListNote] nvarchar(500) NULL,
    [PickingSlipID] bigint NULL REFERENCES [iPickingSlip] ([PickingSlipID]),
    [ItemID] bigint NULL REFERENCES [iItem] ([ItemID])
);
CREATE TABLE [iPickingSlipItem] (
    [PickingSlipItemID] bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [PickingSlipItemQty] int NULL,
    [PickingSlipItemNote] nvarchar(250) NULL,
    [PickingSlipID] bigint NULL REFERENCES [iPickingSlip] ([PickingSlipID]),
    [ItemID] bigint NULL REFERENCES [iItem] ([ItemID])
);
CREATE TABLE [iPreBuiltTransfer] (
    [PreBuiltTransferID] bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [PreBuiltQuantity] int NULL,
    [ItemID] bigint NULL REFERENCES [iItem] ([ItemID])
);
CREATE TABLE [iPurchaseOrderItem] (
    [PurchaseOrderItemID] bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [PurchaseOrderItemQty] int NULL,
    [PurchaseOrderItemReceivedQty] int NULL,
    [PurchaseOrderID] bigint NULL REFERENCES [iPurchaseOrder] ([PurchaseOrderID]),
    [ItemID] bigint NULL REFERENCES [iItem] ([ItemID])
);
CREATE TABLE [iSaleOrder] (
    [SaleOrderID] bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [SaleOrderNo] nvarchar(50) NULL,
    [SaleOrderDate] datetime NULL,
    [SaleOrderDeliveryNote] nvarchar(500) NULL,
    [SaleOrderGeneralNote] nvarchar(500) NULL,
    [SaleOrderIsClosed] bit NULL,
    [SaleOrderIsInactive] bit NULL,
    [iCustomerCompanyID] bigint NULL REFERENCES [xCompanies] ([CompanyID])
);
CREATE TABLE [iSaleOrderItem] (
    [SaleOrderItemID] bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [SaleOrderItemPrice] money NULL,
    [SaleOrderItemQty] int NULL,
    [SaleOrderItemPickedQty] int NULL,
    [SaleOrderID] bigint NULL REFERENCES [iSaleOrder] ([SaleOrderID]),
    [ItemID] bigint NULL REFERENCES [iItem] ([ItemID])
);
CREATE TABLE [iStockTakeLevel] (
    [StockTakeLevelID] bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [StockTakeLevelPrevious] int NULL,
    [StockTakeLevelCurrent] int NULL,
    [StockTakeLevelDateStamp] datetime NULL,
    [InventoryID] bigint NULL REFERENCES [iInventory] ([InventoryID])
);
CREATE TABLE [iTempInventory] (
    [TempInventoryID] bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [TempInventorySelected] bit NULL,
    [InventoryID] bigint NULL REFERENCES [iInventory] ([InventoryID])
);
CREATE TABLE [iTempInventoryItemTracking] (
    [TempInventoryItemTrackingID] bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [TempInventoryItemTrackingSelected] bit NULL,
    [InventoryItemTrackingID] bigint NULL REFERENCES [iInventoryItemTracking] ([InventoryItemTrackingID])
);
CREATE TABLE [iTempItem] (
    [TempItemID] bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [QuantitySelected] int NULL,
    [InventoryItemTrackingID] bigint NULL REFERENCES [iInventoryItemTracking] ([InventoryItemTrackingID])
);
CREATE TABLE [iTempPick] (
    [TempPickID] bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [TempPickQty] int NULL,
    [TempBackOrderQty] int NULL,
    [InventoryItemTrackingID] bigint NULL REFERENCES [iInventoryItemTracking] ([InventoryItemTrackingID])
);
CREATE TABLE [iTransactionType] (
    [iTransactionTypeID] bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [iTransactionTypeNo] nvarchar(50) NULL,
    [iTransactionTypeDescription] nvarchar(250) NULL
);
CREATE TABLE [iTransaction] (
    [iTransactionID] bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [iTransactionDate] datetime NULL,
    [iTransactionNote] nvarchar(500) NULL,
    [iTransactionQuantity] int NULL,
    [iTransactionTypeID] bigint NULL REFERENCES [iTransactionType] ([iTransactionTypeID]),
    [ContactID] bigint NULL REFERENCES [xContacts] ([ContactID]),
    [InventoryItemTrackingID] bigint NULL REFERENCES [iInventoryItemTracking] ([InventoryItemTrackingID])
);
CREATE TABLE [iTransfer] (
    [TransferID] bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [TransferQty] int NULL,
    [InventoryItemTrackingID] bigint NULL REFERENCES [iInventoryItemTracking] ([InventoryItemTrackingID])
);
CREATE TABLE [xPrivileges] (
    [PrivilegeID] bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [PrivilegeDescription] nvarchar(250) NULL
);
CREATE TABLE [xUsers] (
    [UserID] bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [UserName] nvarchar(50) NULL,
    [UserPassword] nvarchar(50) NULL,
    [UserIsActive] bit NULL,
    [PrivilegeID] bigint NULL REFERENCES [xPrivileges] ([PrivilegeID]),
    [ContactID] bigint NULL REFERENCES [xContacts] ([ContactID])
);
CREATE TABLE [iUserContact] (
    [UserContactID] bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [UserID] bigint NULL REFERENCES [xUsers] ([UserID])
);
CREATE TABLE [xAddressTypes] (
    [AddressTypeID] bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [AddressTypeName] nvarchar(50) NULL
);
CREATE TABLE [xAddresses] (
    [AddressID] bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [AddressLine1] nvarchar(250) NULL,
    [AddressLine2] nvarchar(250) NULL,
    [AddressTypeID] bigint NULL,
    [SuburbID] bigint NULL,
    [PostcodeID] bigint NULL,
    [StateID] bigint NULL,
    [CountryID] bigint NULL,
    [CompanyID] bigint NULL
);
CREATE TABLE [xAttachment] (
    [AttachmentID] bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [AttachmentFileName] nvarchar(250) NULL,
    [AttachmentTypeID] bigint NULL,
    [ContactID] bigint NULL
);
CREATE TABLE [xCompanyTypes] (
    [CompanyTypeID] bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [CompanyTypeName] nvarchar(50) NULL
);
CREATE TABLE [xConfigurations] (
    [ConfigurationKey] nvarchar(50) NOT NULL PRIMARY KEY,
    [ConfigurationValue] nvarchar(250) NULL,
    [ConfigurationPC] nvarchar(50) NULL
);
CREATE TABLE [xContactAttachmentType] (
    [AttachmentTypeID] bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [AttachmentTypeDescription] nvarchar(50) NULL
);
CREATE TABLE [xCountries] (
    [CountryID] bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [CountryName] nvarchar(50) NULL,
    [CountryCode] nvarchar(50) NULL
);
CREATE TABLE [xDefaults] (
    [DefaultID] bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [DefaultKey] nvarchar(50) NULL,
    [DefaultValue] nvarchar(250) NULL
);
CREATE TABLE [xDepartment] (
    [DepartmentID] bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [DepartmentName] nvarchar(50) NULL,
    [DepartmentCode] nvarchar(50) NULL
);
CREATE TABLE [xErrorLogging] (
    [LogId] bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [UserID] bigint NULL REFERENCES [xUsers] ([UserID])
);
CREATE TABLE [xLicenseServer] (
    [LicenseServerKey] nvarchar(50) NOT NULL PRIMARY KEY
);
CREATE TABLE [xLicenses] (
    [LicenseKey] nvarchar(50) NOT NULL PRIMARY KEY,
    [LicenseValue] nvarchar(250) NULL
);
CREATE TABLE [xPostcodes] (
    [PostcodeID] bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [PostcodeNumber] nvarchar(50) NULL
);
CREATE TABLE [xSalutation] (
    [SalutationID] bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [SalutationName] nvarchar(50) NULL
);
CREATE TABLE [xStates] (
    [StateID] bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [StateName] nvarchar(50) NULL
);
CREATE TABLE [xStatus] (
    [StatusID] bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [StatusDescription] nvarchar(50) NULL
);
CREATE TABLE [xSuburbs] (
    [SuburbID] bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [SuburbName] nvarchar(50) NULL
);
