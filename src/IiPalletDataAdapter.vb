
''' <summary>
''' Declares what an adapter for iPalletDataSet must implement: Update and one Fill take any
''' System.Data.DataSet, while typed overloads fill everything, a startRow/maxRows window, or one
''' Long palletID.
''' </summary>
Public Interface IiPalletDataAdapter
    
    Function Update(ByVal dataSet As System.Data.DataSet) As Integer
    
    Function GetRecordCount() As Integer
    
    Function FillPage(ByVal dataSet As iPalletDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    
    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
    
    Function FillByPalletID(ByVal dataSet As iPalletDataSet, ByVal palletID As Long) As Boolean
    
    Function Fill(ByVal dataSet As iPalletDataSet) As Integer
    
    Function Fill(ByVal dataSet As iPalletDataSet, ByVal palletID As Long) As Integer
End Interface
