
''' <summary>
''' Declares what an adapter for iInventoryRemoveDataSet must implement. Update and one Fill accept
''' any System.Data.DataSet. Typed overloads fill all rows, a startRow/maxRows window, or one Long
''' inventoryRemoveID. The Long inventoryItemTrackingID key has its own record count, paged fill and
''' full fill, and the paged fill takes that key before startRow and maxRows.
''' </summary>
Public Interface IiInventoryRemoveDataAdapter
    
    Function Update(ByVal dataSet As System.Data.DataSet) As Integer
    
    Function GetRecordCount() As Integer
    
    Function FillPage(ByVal dataSet As iInventoryRemoveDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    
    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
    
    Function GetRecordCountByInventoryItemTrackingID(ByVal inventoryItemTrackingID As Long) As Integer
    
    Function FillPageByInventoryItemTrackingID(ByVal dataSet As iInventoryRemoveDataSet, ByVal inventoryItemTrackingID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    
    Function FillByInventoryItemTrackingID(ByVal dataSet As iInventoryRemoveDataSet, ByVal inventoryItemTrackingID As Long) As Integer
    
    Function FillByInventoryRemoveID(ByVal dataSet As iInventoryRemoveDataSet, ByVal inventoryRemoveID As Long) As Boolean
    
    Function Fill(ByVal dataSet As iInventoryRemoveDataSet) As Integer
    
    Function Fill(ByVal dataSet As iInventoryRemoveDataSet, ByVal inventoryRemoveID As Long) As Integer
End Interface
