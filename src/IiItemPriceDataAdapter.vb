
''' <summary>
''' Declares what an adapter for iItemPriceDataSet must implement. Update and one Fill accept any
''' System.Data.DataSet. Typed overloads fill all rows, a startRow/maxRows window, or one Long
''' itemPriceID. The Long itemID key has its own record count, paged fill and full fill.
''' </summary>
Public Interface IiItemPriceDataAdapter
    
    Function Update(ByVal dataSet As System.Data.DataSet) As Integer
    
    Function GetRecordCount() As Integer
    
    Function FillPage(ByVal dataSet As iItemPriceDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    
    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
    
    Function GetRecordCountByItemID(ByVal itemID As Long) As Integer
    
    Function FillPageByItemID(ByVal dataSet As iItemPriceDataSet, ByVal itemID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    
    Function FillByItemID(ByVal dataSet As iItemPriceDataSet, ByVal itemID As Long) As Integer
    
    Function FillByItemPriceID(ByVal dataSet As iItemPriceDataSet, ByVal itemPriceID As Long) As Boolean
    
    Function Fill(ByVal dataSet As iItemPriceDataSet) As Integer
    
    Function Fill(ByVal dataSet As iItemPriceDataSet, ByVal itemPriceID As Long) As Integer
End Interface
