
''' <summary>
''' Declares what an adapter for eaReasonDataSet must implement: Update and one Fill take any
''' System.Data.DataSet, while the typed overloads fill everything, a startRow/maxRows window, or
''' one Long reasonID.
''' </summary>
Public Interface IeaReasonDataAdapter
    
    Function Update(ByVal dataSet As System.Data.DataSet) As Integer
    
    Function GetRecordCount() As Integer
    
    Function FillPage(ByVal dataSet As eaReasonDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    
    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
    
    Function FillByReasonID(ByVal dataSet As eaReasonDataSet, ByVal reasonID As Long) As Boolean
    
    Function Fill(ByVal dataSet As eaReasonDataSet) As Integer
    
    Function Fill(ByVal dataSet As eaReasonDataSet, ByVal reasonID As Long) As Integer
End Interface
