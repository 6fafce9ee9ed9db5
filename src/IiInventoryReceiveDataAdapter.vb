
''' <summary>
''' Declares what an adapter for iInventoryReceiveDataSet must implement. Update and one Fill accept
''' any System.Data.DataSet. Typed overloads fill all rows, a startRow/maxRows window, or one Long
''' inventoryReceiveID. The Long inventoryItemTrackingID key has its own record count, paged fill
''' and full fill, and the paged fill takes that key before startRow and maxRows.
''' </summary>
Public Interface IiInventoryReceiveDataAdapter
    
    Function Update(ByVal dataSet As System.Data.DataSet) As Integer
    
    Function GetRecordCount() As Integer
    
    Function FillPage(ByVal dataSet As iInventoryReceiveDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    
    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
    
    Function GetRecordCountByInventoryItemTrackingID(ByVal inventoryItemTrackingID As Long) As Integer
    
    Function FillPageByInventoryItemTrackingID(ByVal dataSet As iInventoryReceiveDataSet, ByVal inventoryItemTrackingID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    
    Function FillByInventoryItemTrackingID(ByVal dataSet As iInventoryReceiveDataSet, ByVal inventoryItemTrackingID As Long) As Integer
    
    Function FillByInventoryReceiveID(ByVal dataSet As iInventoryReceiveDataSet, ByVal inventoryReceiveID As Long) As Boolean
    
    Function Fill(ByVal dataSet As iInventoryReceiveDataSet) As Integer
    
    Function Fill(ByVal dataSet As iInventoryReceiveDataSet, ByVal inventoryReceiveID As Long) As Integer
End Interface
