
''' <summary>
''' Declares what an adapter for iInventoryStockTakeDataSet must implement: Update and one Fill take
''' any System.Data.DataSet, while typed overloads fill everything, a startRow/maxRows window, or
''' one Long inventoryStockTakeID.
''' </summary>
Public Interface IiInventoryStockTakeDataAdapter
    
    Function Update(ByVal dataSet As System.Data.DataSet) As Integer
    
    Function GetRecordCount() As Integer
    
    Function FillPage(ByVal dataSet As iInventoryStockTakeDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    
    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
    
    Function FillByInventoryStockTakeID(ByVal dataSet As iInventoryStockTakeDataSet, ByVal inventoryStockTakeID As Long) As Boolean
    
    Function Fill(ByVal dataSet As iInventoryStockTakeDataSet) As Integer
    
    Function Fill(ByVal dataSet As iInventoryStockTakeDataSet, ByVal inventoryStockTakeID As Long) As Integer
End Interface
