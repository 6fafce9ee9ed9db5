
''' <summary>
''' Declares what an adapter for iPurchaseOrderDataSet must implement. Update and one Fill accept
''' any System.Data.DataSet. Typed overloads fill all rows, a startRow/maxRows window, or one Long
''' purchaseOrderID. The Long iSupplierCompanyID key has its own record count, paged fill and full
''' fill, and the paged fill takes that key before startRow and maxRows.
''' </summary>
Public Interface IiPurchaseOrderDataAdapter
    
    Function Update(ByVal dataSet As System.Data.DataSet) As Integer
    
    Function GetRecordCount() As Integer
    
    Function FillPage(ByVal dataSet As iPurchaseOrderDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    
    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
    
    Function GetRecordCountByiSupplierCompanyID(ByVal iSupplierCompanyID As Long) As Integer
    
    Function FillPageByiSupplierCompanyID(ByVal dataSet As iPurchaseOrderDataSet, ByVal iSupplierCompanyID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    
    Function FillByiSupplierCompanyID(ByVal dataSet As iPurchaseOrderDataSet, ByVal iSupplierCompanyID As Long) As Integer
    
    Function FillByPurchaseOrderID(ByVal dataSet As iPurchaseOrderDataSet, ByVal purchaseOrderID As Long) As Boolean
    
    Function Fill(ByVal dataSet As iPurchaseOrderDataSet) As Integer
    
    Function Fill(ByVal dataSet As iPurchaseOrderDataSet, ByVal purchaseOrderID As Long) As Integer
End Interface
