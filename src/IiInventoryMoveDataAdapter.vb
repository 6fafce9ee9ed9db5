
''' <summary>
''' Declares what an adapter for iInventoryMoveDataSet must implement: Update and one Fill take any
''' System.Data.DataSet, while typed overloads fill everything, a startRow/maxRows window, or one
''' Long inventoryMoveID.
''' </summary>
Public Interface IiInventoryMoveDataAdapter
    
    Function Update(ByVal dataSet As System.Data.DataSet) As Integer
    
    Function GetRecordCount() As Integer
    
    Function FillPage(ByVal dataSet As iInventoryMoveDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    
    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
    
    Function FillByInventoryMoveID(ByVal dataSet As iInventoryMoveDataSet, ByVal inventoryMoveID As Long) As Boolean
    
    Function Fill(ByVal dataSet As iInventoryMoveDataSet) As Integer
    
    Function Fill(ByVal dataSet As iInventoryMoveDataSet, ByVal inventoryMoveID As Long) As Integer
End Interface
