
''' <summary>
''' Declares what an adapter for iInventoryDataSet must implement. Update and one Fill accept any
''' System.Data.DataSet. Typed overloads fill all rows, a startRow/maxRows window, or one Long
''' inventoryID. Two further Long keys, locationID and itemID, each have a record count, a paged
''' fill and a full fill. In each paged member the key comes before startRow and maxRows.
''' FillByInventoryID returns Boolean, while the Fill overload with the same arguments returns
''' Integer.
''' </summary>
Public Interface IiInventoryDataAdapter
    
    Function Update(ByVal dataSet As System.Data.DataSet) As Integer
    
    Function GetRecordCount() As Integer
    
    Function FillPage(ByVal dataSet As iInventoryDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    
    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
    
    Function GetRecordCountByLocationID(ByVal locationID As Long) As Integer
    
    Function FillPageByLocationID(ByVal dataSet As iInventoryDataSet, ByVal locationID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    
    Function FillByLocationID(ByVal dataSet As iInventoryDataSet, ByVal locationID As Long) As Integer
    
    Function GetRecordCountByItemID(ByVal itemID As Long) As Integer
    
    Function FillPageByItemID(ByVal dataSet As iInventoryDataSet, ByVal itemID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    
    Function FillByItemID(ByVal dataSet As iInventoryDataSet, ByVal itemID As Long) As Integer
    
    Function FillByInventoryID(ByVal dataSet As iInventoryDataSet, ByVal inventoryID As Long) As Boolean
    
    Function Fill(ByVal dataSet As iInventoryDataSet) As Integer
    
    Function Fill(ByVal dataSet As iInventoryDataSet, ByVal inventoryID As Long) As Integer
End Interface
