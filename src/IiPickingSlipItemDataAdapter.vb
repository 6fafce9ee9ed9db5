
''' <summary>
''' Declares what an adapter for iPickingSlipItemDataSet must implement. Update and one Fill accept
''' any System.Data.DataSet. Typed overloads fill all rows, a startRow/maxRows window, or one Long
''' pickingSlipItemID. Two further Long keys, pickingSlipID and itemID, each have a matching record
''' count, paged fill and full fill. In each paged member the key comes before startRow and maxRows,
''' so it matches the argument of its count call.
''' </summary>
Public Interface IiPickingSlipItemDataAdapter
    
    Function Update(ByVal dataSet As System.Data.DataSet) As Integer
    
    Function GetRecordCount() As Integer
    
    Function FillPage(ByVal dataSet As iPickingSlipItemDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    
    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
    
    Function GetRecordCountByPickingSlipID(ByVal pickingSlipID As Long) As Integer
    
    Function FillPageByPickingSlipID(ByVal dataSet As iPickingSlipItemDataSet, ByVal pickingSlipID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    
    Function FillByPickingSlipID(ByVal dataSet As iPickingSlipItemDataSet, ByVal pickingSlipID As Long) As Integer
    
    Function GetRecordCountByItemID(ByVal itemID As Long) As Integer
    
    Function FillPageByItemID(ByVal dataSet As iPickingSlipItemDataSet, ByVal itemID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    
    Function FillByItemID(ByVal dataSet As iPickingSlipItemDataSet, ByVal itemID As Long) As Integer
    
    Function FillByPickingSlipItemID(ByVal dataSet As iPickingSlipItemDataSet, ByVal pickingSlipItemID As Long) As Boolean
    
    Function Fill(ByVal dataSet As iPickingSlipItemDataSet) As Integer
    
    Function Fill(ByVal dataSet As iPickingSlipItemDataSet, ByVal pickingSlipItemID As Long) As Integer
End Interface
