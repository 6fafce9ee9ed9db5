
''' <summary>
''' Declares what an adapter for iPreBuiltTransferDataSet must implement. Update and one Fill accept
''' any System.Data.DataSet. Typed overloads fill all rows, a startRow/maxRows window, or one Long
''' preBuiltTransferID. The Long itemID key has its own record count, paged fill and full fill, and
''' the paged fill takes that key before startRow and maxRows.
''' </summary>
Public Interface IiPreBuiltTransferDataAdapter
    
    Function Update(ByVal dataSet As System.Data.DataSet) As Integer
    
    Function GetRecordCount() As Integer
    
    Function FillPage(ByVal dataSet As iPreBuiltTransferDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    
    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
    
    Function GetRecordCountByItemID(ByVal itemID As Long) As Integer
    
    Function FillPageByItemID(ByVal dataSet As iPreBuiltTransferDataSet, ByVal itemID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    
    Function FillByItemID(ByVal dataSet As iPreBuiltTransferDataSet, ByVal itemID As Long) As Integer
    
    Function FillByPreBuiltTransferID(ByVal dataSet As iPreBuiltTransferDataSet, ByVal preBuiltTransferID As Long) As Boolean
    
    Function Fill(ByVal dataSet As iPreBuiltTransferDataSet) As Integer
    
    Function Fill(ByVal dataSet As iPreBuiltTransferDataSet, ByVal preBuiltTransferID As Long) As Integer
End Interface
