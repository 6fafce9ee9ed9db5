
''' <summary>
''' Declares what an adapter for iSaleOrderItemDataSet must implement. Update and one Fill accept
''' any System.Data.DataSet. Typed overloads fill all rows, a startRow/maxRows window, or one Long
''' saleOrderItemID. Two further Long keys, saleOrderID and itemID, each have a matching record
''' count, paged fill and full fill. In each paged member the key precedes startRow and maxRows.
''' FillBySaleOrderItemID returns Boolean where the same-keyed Fill returns Integer.
''' </summary>
Public Interface IiSaleOrderItemDataAdapter
    
    Function Update(ByVal dataSet As System.Data.DataSet) As Integer
    
    Function GetRecordCount() As Integer
    
    Function FillPage(ByVal dataSet As iSaleOrderItemDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    
    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
    
    Function GetRecordCountBySaleOrderID(ByVal saleOrderID As Long) As Integer
    
    Function FillPageBySaleOrderID(ByVal dataSet As iSaleOrderItemDataSet, ByVal saleOrderID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    
    Function FillBySaleOrderID(ByVal dataSet As iSaleOrderItemDataSet, ByVal saleOrderID As Long) As Integer
    
    Function GetRecordCountByItemID(ByVal itemID As Long) As Integer
    
    Function FillPageByItemID(ByVal dataSet As iSaleOrderItemDataSet, ByVal itemID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    
    Function FillByItemID(ByVal dataSet As iSaleOrderItemDataSet, ByVal itemID As Long) As Integer
    
    Function FillBySaleOrderItemID(ByVal dataSet As iSaleOrderItemDataSet, ByVal saleOrderItemID As Long) As Boolean
    
    Function Fill(ByVal dataSet As iSaleOrderItemDataSet) As Integer
    
    Function Fill(ByVal dataSet As iSaleOrderItemDataSet, ByVal saleOrderItemID As Long) As Integer
End Interface
