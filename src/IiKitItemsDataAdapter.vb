
''' <summary>
''' Declares what an adapter for iKitItemsDataSet must implement. Update and one Fill accept any
''' System.Data.DataSet. Typed overloads fill all rows, a startRow/maxRows window, or one Long
''' kitItemID. The Long itemID key has its own record count, paged fill and full fill.
''' </summary>
Public Interface IiKitItemsDataAdapter
    
    Function Update(ByVal dataSet As System.Data.DataSet) As Integer
    
    Function GetRecordCount() As Integer
    
    Function FillPage(ByVal dataSet As iKitItemsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    
    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
    
    Function GetRecordCountByItemID(ByVal itemID As Long) As Integer
    
    Function FillPageByItemID(ByVal dataSet As iKitItemsDataSet, ByVal itemID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    
    Function FillByItemID(ByVal dataSet As iKitItemsDataSet, ByVal itemID As Long) As Integer
    
    Function FillByKitItemID(ByVal dataSet As iKitItemsDataSet, ByVal kitItemID As Long) As Boolean
    
    Function Fill(ByVal dataSet As iKitItemsDataSet) As Integer
    
    Function Fill(ByVal dataSet As iKitItemsDataSet, ByVal kitItemID As Long) As Integer
End Interface
