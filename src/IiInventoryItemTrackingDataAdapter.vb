
''' <summary>
''' Declares what an adapter for iInventoryItemTrackingDataSet must implement. Update and one Fill
''' accept any System.Data.DataSet. Typed overloads fill all rows, a startRow/maxRows window, or one
''' Long inventoryItemTrackingID. Three further Long keys, inventoryID, palletID and lotID, each
''' have a matching record count, paged fill and full fill. In each paged member the key precedes
''' startRow and maxRows, so a count call and its paged call share the same first argument.
''' </summary>
Public Interface IiInventoryItemTrackingDataAdapter
    
    Function Update(ByVal dataSet As System.Data.DataSet) As Integer
    
    Function GetRecordCount() As Integer
    
    Function FillPage(ByVal dataSet As iInventoryItemTrackingDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    
    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
    
    Function GetRecordCountByInventoryID(ByVal inventoryID As Long) As Integer
    
    Function FillPageByInventoryID(ByVal dataSet As iInventoryItemTrackingDataSet, ByVal inventoryID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    
    Function FillByInventoryID(ByVal dataSet As iInventoryItemTrackingDataSet, ByVal inventoryID As Long) As Integer
    
    Function GetRecordCountByPalletID(ByVal palletID As Long) As Integer
    
    Function FillPageByPalletID(ByVal dataSet As iInventoryItemTrackingDataSet, ByVal palletID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    
    Function FillByPalletID(ByVal dataSet As iInventoryItemTrackingDataSet, ByVal palletID As Long) As Integer
    
    Function GetRecordCountByLotID(ByVal lotID As Long) As Integer
    
    Function FillPageByLotID(ByVal dataSet As iInventoryItemTrackingDataSet, ByVal lotID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    
    Function FillByLotID(ByVal dataSet As iInventoryItemTrackingDataSet, ByVal lotID As Long) As Integer
    
    ''' <summary>
    ''' Takes the same arguments as the Fill overload keyed by inventoryItemTrackingID, but returns
    ''' a Boolean rather than an Integer.
    ''' </summary>
    Function FillByInventoryItemTrackingID(ByVal dataSet As iInventoryItemTrackingDataSet, ByVal inventoryItemTrackingID As Long) As Boolean
    
    Function Fill(ByVal dataSet As iInventoryItemTrackingDataSet) As Integer
    
    Function Fill(ByVal dataSet As iInventoryItemTrackingDataSet, ByVal inventoryItemTrackingID As Long) As Integer
End Interface
