
''' <summary>
''' Declares what an adapter for iPickingSlipDataSet must implement: Update and one Fill take any
''' System.Data.DataSet, while typed overloads fill everything, a startRow/maxRows window, or one
''' Long pickingSlipID.
''' </summary>
Public Interface IiPickingSlipDataAdapter
    
    Function Update(ByVal dataSet As System.Data.DataSet) As Integer
    
    Function GetRecordCount() As Integer
    
    Function FillPage(ByVal dataSet As iPickingSlipDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    
    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
    
    Function FillByPickingSlipID(ByVal dataSet As iPickingSlipDataSet, ByVal pickingSlipID As Long) As Boolean
    
    Function Fill(ByVal dataSet As iPickingSlipDataSet) As Integer
    
    Function Fill(ByVal dataSet As iPickingSlipDataSet, ByVal pickingSlipID As Long) As Integer
End Interface
