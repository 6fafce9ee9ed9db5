
''' <summary>
''' Declares what an adapter for iInventoryNewPOItemDataSet must implement: Update and one Fill take
''' any System.Data.DataSet, and typed overloads fill everything, a startRow/maxRows window, or one
''' inventoryNewPOItemID. That key is an Integer here, not a Long.
''' </summary>
Public Interface IiInventoryNewPOItemDataAdapter
    
    Function Update(ByVal dataSet As System.Data.DataSet) As Integer
    
    Function GetRecordCount() As Integer
    
    Function FillPage(ByVal dataSet As iInventoryNewPOItemDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    
    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
    
    Function FillByInventoryNewPOItemID(ByVal dataSet As iInventoryNewPOItemDataSet, ByVal inventoryNewPOItemID As Integer) As Boolean
    
    Function Fill(ByVal dataSet As iInventoryNewPOItemDataSet) As Integer
    
    Function Fill(ByVal dataSet As iInventoryNewPOItemDataSet, ByVal inventoryNewPOItemID As Integer) As Integer
End Interface
