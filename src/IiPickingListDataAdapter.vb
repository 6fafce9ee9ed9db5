
''' <summary>
''' Declares what an adapter for iPickingListDataSet must implement. Update and one Fill accept any
''' System.Data.DataSet. Typed overloads fill all rows, a startRow/maxRows window, or one Long
''' pickingListID. Two further Long keys, itemID and pickingSlipID, each have a matching record
''' count, paged fill and full fill. In each paged member the key comes before startRow and maxRows,
''' so it matches the argument of its count call.
''' </summary>
Public Interface IiPickingListDataAdapter
    
    Function Update(ByVal dataSet As System.Data.DataSet) As Integer
    
    Function GetRecordCount() As Integer
    
    Function FillPage(ByVal dataSet As iPickingListDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    
    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
    
    Function GetRecordCountByItemID(ByVal itemID As Long) As Integer
    
    Function FillPageByItemID(ByVal dataSet As iPickingListDataSet, ByVal itemID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    
    Function FillByItemID(ByVal dataSet As iPickingListDataSet, ByVal itemID As Long) As Integer
    
    Function GetRecordCountByPickingSlipID(ByVal pickingSlipID As Long) As Integer
    
    Function FillPageByPickingSlipID(ByVal dataSet As iPickingListDataSet, ByVal pickingSlipID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    
    Function FillByPickingSlipID(ByVal dataSet As iPickingListDataSet, ByVal pickingSlipID As Long) As Integer
    
    Function FillByPickingListID(ByVal dataSet As iPickingListDataSet, ByVal pickingListID As Long) As Boolean
    
    Function Fill(ByVal dataSet As iPickingListDataSet) As Integer
    
    Function Fill(ByVal dataSet As iPickingListDataSet, ByVal pickingListID As Long) As Integer
End Interface
