
''' <summary>
''' Declares what an adapter for iDateCodeDataSet must implement: Update and one Fill take any
''' System.Data.DataSet, while typed overloads fill everything, a startRow/maxRows window, or one
''' Long dateCodeID.
''' </summary>
Public Interface IiDateCodeDataAdapter
    
    Function Update(ByVal dataSet As System.Data.DataSet) As Integer
    
    Function GetRecordCount() As Integer
    
    Function FillPage(ByVal dataSet As iDateCodeDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    
    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
    
    Function FillByDateCodeID(ByVal dataSet As iDateCodeDataSet, ByVal dateCodeID As Long) As Boolean
    
    Function Fill(ByVal dataSet As iDateCodeDataSet) As Integer
    
    Function Fill(ByVal dataSet As iDateCodeDataSet, ByVal dateCodeID As Long) As Integer
End Interface
