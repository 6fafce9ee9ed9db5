
''' <summary>
''' Declares what an adapter for iStockTakeLevelDataSet must implement. Update and one Fill accept
''' any System.Data.DataSet. Typed overloads fill all rows, a startRow/maxRows window, or one Long
''' stockTakeLevelID. The Long inventoryID key has its own record count, paged fill and full fill,
''' and the paged fill takes that key before startRow and maxRows.
''' </summary>
Public Interface IiStockTakeLevelDataAdapter
    
    Function Update(ByVal dataSet As System.Data.DataSet) As Integer
    
    Function GetRecordCount() As Integer
    
    Function FillPage(ByVal dataSet As iStockTakeLevelDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    
    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
    
    Function GetRecordCountByInventoryID(ByVal inventoryID As Long) As Integer
    
    Function FillPageByInventoryID(ByVal dataSet As iStockTakeLevelDataSet, ByVal inventoryID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    
    Function FillByInventoryID(ByVal dataSet As iStockTakeLevelDataSet, ByVal inventoryID As Long) As Integer
    
    Function FillByStockTakeLevelID(ByVal dataSet As iStockTakeLevelDataSet, ByVal stockTakeLevelID As Long) As Boolean
    
    Function Fill(ByVal dataSet As iStockTakeLevelDataSet) As Integer
    
    Function Fill(ByVal dataSet As iStockTakeLevelDataSet, ByVal stockTakeLevelID As Long) As Integer
End Interface
