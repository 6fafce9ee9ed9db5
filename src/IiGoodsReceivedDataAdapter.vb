
''' <summary>
''' Declares what an adapter for iGoodsReceivedDataSet must implement. Update and one Fill accept
''' any System.Data.DataSet. Typed overloads fill all rows, a startRow/maxRows window, or one Long
''' goodsReceivedID. Three further Long keys each have a matching trio of record count, paged fill
''' and full fill: iEmployeeContactContactID, itemID and purchaseOrderID. In each paged member the
''' key comes before startRow and maxRows, so a caller can reuse the key from the matching count
''' call.
''' </summary>
Public Interface IiGoodsReceivedDataAdapter
    
    Function Update(ByVal dataSet As System.Data.DataSet) As Integer
    
    Function GetRecordCount() As Integer
    
    Function FillPage(ByVal dataSet As iGoodsReceivedDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    
    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
    
    Function GetRecordCountByiEmployeeContactContactID(ByVal iEmployeeContactContactID As Long) As Integer
    
    Function FillPageByiEmployeeContactContactID(ByVal dataSet As iGoodsReceivedDataSet, ByVal iEmployeeContactContactID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    
    Function FillByiEmployeeContactContactID(ByVal dataSet As iGoodsReceivedDataSet, ByVal iEmployeeContactContactID As Long) As Integer
    
    Function GetRecordCountByItemID(ByVal itemID As Long) As Integer
    
    Function FillPageByItemID(ByVal dataSet As iGoodsReceivedDataSet, ByVal itemID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    
    Function FillByItemID(ByVal dataSet As iGoodsReceivedDataSet, ByVal itemID As Long) As Integer
    
    Function GetRecordCountByPurchaseOrderID(ByVal purchaseOrderID As Long) As Integer
    
    Function FillPageByPurchaseOrderID(ByVal dataSet As iGoodsReceivedDataSet, ByVal purchaseOrderID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    
    Function FillByPurchaseOrderID(ByVal dataSet As iGoodsReceivedDataSet, ByVal purchaseOrderID As Long) As Integer
    
    ''' <summary>
    ''' Takes the same arguments as the Fill overload keyed by goodsReceivedID, but returns a
    ''' Boolean rather than an Integer.
    ''' </summary>
    Function FillByGoodsReceivedID(ByVal dataSet As iGoodsReceivedDataSet, ByVal goodsReceivedID As Long) As Boolean
    
    Function Fill(ByVal dataSet As iGoodsReceivedDataSet) As Integer
    
    Function Fill(ByVal dataSet As iGoodsReceivedDataSet, ByVal goodsReceivedID As Long) As Integer
End Interface
