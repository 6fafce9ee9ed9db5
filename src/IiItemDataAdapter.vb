
''' <summary>
''' Declares what an adapter for iItemDataSet must implement. Update and one Fill accept any
''' System.Data.DataSet. Typed overloads fill all rows, a startRow/maxRows window, or one Long
''' itemID. Four further Long keys, categoryID, taxID, iSupplierCompanyID and
''' iManufacturerCompanyID, each have a matching record count, paged fill and full fill. In each
''' paged member the key sits between the data set and startRow/maxRows.
''' </summary>
Public Interface IiItemDataAdapter
    
    Function Update(ByVal dataSet As System.Data.DataSet) As Integer
    
    Function GetRecordCount() As Integer
    
    Function FillPage(ByVal dataSet As iItemDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    
    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
    
    Function GetRecordCountByCategoryID(ByVal categoryID As Long) As Integer
    
    Function FillPageByCategoryID(ByVal dataSet As iItemDataSet, ByVal categoryID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    
    Function FillByCategoryID(ByVal dataSet As iItemDataSet, ByVal categoryID As Long) As Integer
    
    Function GetRecordCountByTaxID(ByVal taxID As Long) As Integer
    
    Function FillPageByTaxID(ByVal dataSet As iItemDataSet, ByVal taxID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    
    Function FillByTaxID(ByVal dataSet As iItemDataSet, ByVal taxID As Long) As Integer
    
    Function GetRecordCountByiSupplierCompanyID(ByVal iSupplierCompanyID As Long) As Integer
    
    Function FillPageByiSupplierCompanyID(ByVal dataSet As iItemDataSet, ByVal iSupplierCompanyID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    
    Function FillByiSupplierCompanyID(ByVal dataSet As iItemDataSet, ByVal iSupplierCompanyID As Long) As Integer
    
    Function GetRecordCountByiManufacturerCompanyID(ByVal iManufacturerCompanyID As Long) As Integer
    
    Function FillPageByiManufacturerCompanyID(ByVal dataSet As iItemDataSet, ByVal iManufacturerCompanyID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    
    Function FillByiManufacturerCompanyID(ByVal dataSet As iItemDataSet, ByVal iManufacturerCompanyID As Long) As Integer
    
    ''' <summary>
    ''' Takes the same arguments as the Fill overload keyed by itemID, but returns a Boolean rather
    ''' than an Integer.
    ''' </summary>
    Function FillByItemID(ByVal dataSet As iItemDataSet, ByVal itemID As Long) As Boolean
    
    Function Fill(ByVal dataSet As iItemDataSet) As Integer
    
    Function Fill(ByVal dataSet As iItemDataSet, ByVal itemID As Long) As Integer
End Interface
