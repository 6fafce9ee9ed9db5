
''' <summary>
''' Declares what an adapter for iPurchaseOrderItemDataSet must implement. Update and one Fill
''' accept any System.Data.DataSet. Typed overloads fill all rows, a startRow/maxRows window, or one
''' Long purchaseOrderItemID. Two further Long keys, itemID and purchaseOrderID, each have a
''' matching record count, paged fill and full fill. In each paged member the key precedes startRow
''' and maxRows. FillByPurchaseOrderItemID returns Boolean, while the Fill overload with the same
''' arguments returns Integer.
''' </summary>
Public Interface IiPurchaseOrderItemDataAdapter
    
    Function Update(ByVal dataSet As System.Data.DataSet) As Integer
    
    Function GetRecordCount() As Integer
    
    Function FillPage(ByVal dataSet As iPurchaseOrderItemDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    
    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
    
    Function GetRecordCountByItemID(ByVal itemID As Long) As Integer
    
    Function FillPageByItemID(ByVal dataSet As iPurchaseOrderItemDataSet, ByVal itemID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    
    Function FillByItemID(ByVal dataSet As iPurchaseOrderItemDataSet, ByVal itemID As Long) As Integer
    
    Function GetRecordCountByPurchaseOrderID(ByVal purchaseOrderID As Long) As Integer
    
    Function FillPageByPurchaseOrderID(ByVal dataSet As iPurchaseOrderItemDataSet, ByVal purchaseOrderID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    
    Function FillByPurchaseOrderID(ByVal dataSet As iPurchaseOrderItemDataSet, ByVal purchaseOrderID As Long) As Integer
    
    Function FillByPurchaseOrderItemID(ByVal dataSet As iPurchaseOrderItemDataSet, ByVal purchaseOrderItemID As Long) As Boolean
    
    Function Fill(ByVal dataSet As iPurchaseOrderItemDataSet) As Integer
    
    Function Fill(ByVal dataSet As iPurchaseOrderItemDataSet, ByVal purchaseOrderItemID As Long) As Integer
End Interface
