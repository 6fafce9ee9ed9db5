
''' <summary>
''' Declares what an adapter for iAssemblyKitItemDataSet must implement. Update and one Fill accept
''' any System.Data.DataSet, while typed overloads fill all rows, a startRow/maxRows window, or one
''' Long assemblyKitItemID. A second key, itemID, has its own record count, paged fill and full
''' fill. The paged fill takes that key before startRow and maxRows. Every member is a Function, so
''' each call hands back a count or a flag.
''' </summary>
Public Interface IiAssemblyKitItemDataAdapter
    
    Function Update(ByVal dataSet As System.Data.DataSet) As Integer
    
    Function GetRecordCount() As Integer
    
    Function FillPage(ByVal dataSet As iAssemblyKitItemDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    
    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
    
    Function GetRecordCountByItemID(ByVal itemID As Long) As Integer
    
    Function FillPageByItemID(ByVal dataSet As iAssemblyKitItemDataSet, ByVal itemID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    
    Function FillByItemID(ByVal dataSet As iAssemblyKitItemDataSet, ByVal itemID As Long) As Integer
    
    Function FillByAssemblyKitItemID(ByVal dataSet As iAssemblyKitItemDataSet, ByVal assemblyKitItemID As Long) As Boolean
    
    Function Fill(ByVal dataSet As iAssemblyKitItemDataSet) As Integer
    
    Function Fill(ByVal dataSet As iAssemblyKitItemDataSet, ByVal assemblyKitItemID As Long) As Integer
End Interface
