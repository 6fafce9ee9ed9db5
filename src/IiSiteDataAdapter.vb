
''' <summary>
''' Declares what an adapter for iSiteDataSet must implement: Update and one Fill take any
''' System.Data.DataSet, while typed overloads fill everything, a startRow/maxRows window, or one
''' Long siteID.
''' </summary>
Public Interface IiSiteDataAdapter
    
    Function Update(ByVal dataSet As System.Data.DataSet) As Integer
    
    Function GetRecordCount() As Integer
    
    Function FillPage(ByVal dataSet As iSiteDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    
    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
    
    Function FillBySiteID(ByVal dataSet As iSiteDataSet, ByVal siteID As Long) As Boolean
    
    Function Fill(ByVal dataSet As iSiteDataSet) As Integer
    
    Function Fill(ByVal dataSet As iSiteDataSet, ByVal siteID As Long) As Integer
End Interface
