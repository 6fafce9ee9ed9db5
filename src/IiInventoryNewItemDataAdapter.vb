
''' <summary>
''' Declares what an adapter for iInventoryNewItemDataSet must implement: Update and one Fill take
''' any System.Data.DataSet, while typed overloads fill everything, a startRow/maxRows window, or
''' one Long inventoryNewItemID.
''' </summary>
Public Interface IiInventoryNewItemDataAdapter
    
    Function Update(ByVal dataSet As System.Data.DataSet) As Integer
    
    Function GetRecordCount() As Integer
    
    Function FillPage(ByVal dataSet As iInventoryNewItemDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    
    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
    
    Function FillByInventoryNewItemID(ByVal dataSet As iInventoryNewItemDataSet, ByVal inventoryNewItemID As Long) As Boolean
    
    Function Fill(ByVal dataSet As iInventoryNewItemDataSet) As Integer
    
    Function Fill(ByVal dataSet As iInventoryNewItemDataSet, ByVal inventoryNewItemID As Long) As Integer
End Interface
