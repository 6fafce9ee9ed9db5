
''' <summary>
''' Declares what an adapter for iInventoryNewJobDataSet must implement: Update and one Fill take
''' any System.Data.DataSet, while typed overloads fill everything, a startRow/maxRows window, or
''' one Long inventoryNewJobID.
''' </summary>
Public Interface IiInventoryNewJobDataAdapter
    
    Function Update(ByVal dataSet As System.Data.DataSet) As Integer
    
    Function GetRecordCount() As Integer
    
    Function FillPage(ByVal dataSet As iInventoryNewJobDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    
    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
    
    Function FillByInventoryNewJobID(ByVal dataSet As iInventoryNewJobDataSet, ByVal inventoryNewJobID As Long) As Boolean
    
    Function Fill(ByVal dataSet As iInventoryNewJobDataSet) As Integer
    
    Function Fill(ByVal dataSet As iInventoryNewJobDataSet, ByVal inventoryNewJobID As Long) As Integer
End Interface
