
''' <summary>
''' Declares what an adapter for iLocationDataSet must implement. Update and one Fill accept any
''' System.Data.DataSet. Typed overloads fill all rows, a startRow/maxRows window, or one Long
''' locationID. The Long siteID key has its own record count, paged fill and full fill.
''' </summary>
Public Interface IiLocationDataAdapter
    
    Function Update(ByVal dataSet As System.Data.DataSet) As Integer
    
    Function GetRecordCount() As Integer
    
    Function FillPage(ByVal dataSet As iLocationDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    
    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
    
    Function GetRecordCountBySiteID(ByVal siteID As Long) As Integer
    
    Function FillPageBySiteID(ByVal dataSet As iLocationDataSet, ByVal siteID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    
    Function FillBySiteID(ByVal dataSet As iLocationDataSet, ByVal siteID As Long) As Integer
    
    Function FillByLocationID(ByVal dataSet As iLocationDataSet, ByVal locationID As Long) As Boolean
    
    Function Fill(ByVal dataSet As iLocationDataSet) As Integer
    
    Function Fill(ByVal dataSet As iLocationDataSet, ByVal locationID As Long) As Integer
End Interface
