
''' <summary>
''' Declares what an adapter for eaSiteDataSet must implement: Update and one Fill take any
''' System.Data.DataSet, while the typed overloads fill everything, a startRow/maxRows window, or
''' one Long siteID.
''' </summary>
Public Interface IeaSiteDataAdapter
    
    Function Update(ByVal dataSet As System.Data.DataSet) As Integer
    
    Function GetRecordCount() As Integer
    
    Function FillPage(ByVal dataSet As eaSiteDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    
    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
    
    Function FillBySiteID(ByVal dataSet As eaSiteDataSet, ByVal siteID As Long) As Boolean
    
    Function Fill(ByVal dataSet As eaSiteDataSet) As Integer
    
    Function Fill(ByVal dataSet As eaSiteDataSet, ByVal siteID As Long) As Integer
End Interface
