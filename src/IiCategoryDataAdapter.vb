
''' <summary>
''' Declares what an adapter for iCategoryDataSet must implement: Update and one Fill take any
''' System.Data.DataSet, while typed overloads fill everything, a startRow/maxRows window, or one
''' Long categoryID.
''' </summary>
Public Interface IiCategoryDataAdapter
    
    Function Update(ByVal dataSet As System.Data.DataSet) As Integer
    
    Function GetRecordCount() As Integer
    
    Function FillPage(ByVal dataSet As iCategoryDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    
    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
    
    Function FillByCategoryID(ByVal dataSet As iCategoryDataSet, ByVal categoryID As Long) As Boolean
    
    Function Fill(ByVal dataSet As iCategoryDataSet) As Integer
    
    Function Fill(ByVal dataSet As iCategoryDataSet, ByVal categoryID As Long) As Integer
End Interface
