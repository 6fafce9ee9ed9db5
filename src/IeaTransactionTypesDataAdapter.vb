
''' <summary>
''' Declares what an adapter for eaTransactionTypesDataSet must implement: Update and one Fill take
''' any System.Data.DataSet, and typed overloads fill everything, a startRow/maxRows window, or one
''' transactionTypeID. FillByTransactionTypeID returns Boolean where the same-keyed Fill returns
''' Integer.
''' </summary>
Public Interface IeaTransactionTypesDataAdapter
    
    Function Update(ByVal dataSet As System.Data.DataSet) As Integer
    
    Function GetRecordCount() As Integer
    
    Function FillPage(ByVal dataSet As eaTransactionTypesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    
    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
    
    Function FillByTransactionTypeID(ByVal dataSet As eaTransactionTypesDataSet, ByVal transactionTypeID As Long) As Boolean
    
    Function Fill(ByVal dataSet As eaTransactionTypesDataSet) As Integer
    
    Function Fill(ByVal dataSet As eaTransactionTypesDataSet, ByVal transactionTypeID As Long) As Integer
End Interface
