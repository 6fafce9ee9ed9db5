
''' <summary>
''' Declares what an adapter for iJobItemDataSet must implement. Update and one Fill accept any
''' System.Data.DataSet. Typed overloads fill all rows, a startRow/maxRows window, or one Long
''' jobItemID. Two further Long keys, jobID and itemID, each have a matching record count, paged
''' fill and full fill. In each paged member the key comes before startRow and maxRows.
''' </summary>
Public Interface IiJobItemDataAdapter
    
    Function Update(ByVal dataSet As System.Data.DataSet) As Integer
    
    Function GetRecordCount() As Integer
    
    Function FillPage(ByVal dataSet As iJobItemDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    
    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
    
    Function GetRecordCountByJobID(ByVal jobID As Long) As Integer
    
    Function FillPageByJobID(ByVal dataSet As iJobItemDataSet, ByVal jobID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    
    Function FillByJobID(ByVal dataSet As iJobItemDataSet, ByVal jobID As Long) As Integer
    
    Function GetRecordCountByItemID(ByVal itemID As Long) As Integer
    
    Function FillPageByItemID(ByVal dataSet As iJobItemDataSet, ByVal itemID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    
    Function FillByItemID(ByVal dataSet As iJobItemDataSet, ByVal itemID As Long) As Integer
    
    Function FillByJobItemID(ByVal dataSet As iJobItemDataSet, ByVal jobItemID As Long) As Boolean
    
    Function Fill(ByVal dataSet As iJobItemDataSet) As Integer
    
    Function Fill(ByVal dataSet As iJobItemDataSet, ByVal jobItemID As Long) As Integer
End Interface
