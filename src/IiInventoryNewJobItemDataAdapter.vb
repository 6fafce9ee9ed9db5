
''' <summary>
''' Declares what an adapter for iInventoryNewJobItemDataSet must implement: Update and one Fill
''' take any System.Data.DataSet, while typed overloads fill everything, a startRow/maxRows window,
''' or one Long inventoryNewJobItemID.
''' </summary>
Public Interface IiInventoryNewJobItemDataAdapter
    
    Function Update(ByVal dataSet As System.Data.DataSet) As Integer
    
    Function GetRecordCount() As Integer
    
    Function FillPage(ByVal dataSet As iInventoryNewJobItemDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    
    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
    
    Function FillByInventoryNewJobItemID(ByVal dataSet As iInventoryNewJobItemDataSet, ByVal inventoryNewJobItemID As Long) As Boolean
    
    Function Fill(ByVal dataSet As iInventoryNewJobItemDataSet) As Integer
    
    Function Fill(ByVal dataSet As iInventoryNewJobItemDataSet, ByVal inventoryNewJobItemID As Long) As Integer
End Interface
