
''' <summary>
''' Declares what an adapter for iLotDataSet must implement: Update and one Fill take any
''' System.Data.DataSet, while typed overloads fill everything, a startRow/maxRows window, or one
''' Long lotID.
''' </summary>
Public Interface IiLotDataAdapter
    
    Function Update(ByVal dataSet As System.Data.DataSet) As Integer
    
    Function GetRecordCount() As Integer
    
    Function FillPage(ByVal dataSet As iLotDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    
    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
    
    Function FillByLotID(ByVal dataSet As iLotDataSet, ByVal lotID As Long) As Boolean
    
    Function Fill(ByVal dataSet As iLotDataSet) As Integer
    
    Function Fill(ByVal dataSet As iLotDataSet, ByVal lotID As Long) As Integer
End Interface
