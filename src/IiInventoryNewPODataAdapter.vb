
''' <summary>
''' Declares what an adapter for iInventoryNewPODataSet must implement: Update and one Fill take any
''' System.Data.DataSet, while typed overloads fill everything, a startRow/maxRows window, or one
''' Long inventoryNewPOID.
''' </summary>
Public Interface IiInventoryNewPODataAdapter
    
    Function Update(ByVal dataSet As System.Data.DataSet) As Integer
    
    Function GetRecordCount() As Integer
    
    Function FillPage(ByVal dataSet As iInventoryNewPODataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    
    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
    
    Function FillByInventoryNewPOID(ByVal dataSet As iInventoryNewPODataSet, ByVal inventoryNewPOID As Long) As Boolean
    
    Function Fill(ByVal dataSet As iInventoryNewPODataSet) As Integer
    
    Function Fill(ByVal dataSet As iInventoryNewPODataSet, ByVal inventoryNewPOID As Long) As Integer
End Interface
