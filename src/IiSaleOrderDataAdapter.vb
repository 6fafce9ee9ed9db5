
''' <summary>
''' Declares what an adapter for iSaleOrderDataSet must implement. Update and one Fill accept any
''' System.Data.DataSet. Typed overloads fill all rows, a startRow/maxRows window, or one Long
''' saleOrderID. The Long iCustomerCompanyID key has its own record count, paged fill and full fill,
''' and the paged fill takes that key before startRow and maxRows.
''' </summary>
Public Interface IiSaleOrderDataAdapter
    
    Function Update(ByVal dataSet As System.Data.DataSet) As Integer
    
    Function GetRecordCount() As Integer
    
    Function FillPage(ByVal dataSet As iSaleOrderDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    
    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
    
    Function GetRecordCountByiCustomerCompanyID(ByVal iCustomerCompanyID As Long) As Integer
    
    Function FillPageByiCustomerCompanyID(ByVal dataSet As iSaleOrderDataSet, ByVal iCustomerCompanyID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    
    Function FillByiCustomerCompanyID(ByVal dataSet As iSaleOrderDataSet, ByVal iCustomerCompanyID As Long) As Integer
    
    Function FillBySaleOrderID(ByVal dataSet As iSaleOrderDataSet, ByVal saleOrderID As Long) As Boolean
    
    Function Fill(ByVal dataSet As iSaleOrderDataSet) As Integer
    
    Function Fill(ByVal dataSet As iSaleOrderDataSet, ByVal saleOrderID As Long) As Integer
End Interface
