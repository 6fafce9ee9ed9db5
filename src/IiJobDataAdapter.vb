
''' <summary>
''' Declares what an adapter for iJobDataSet must implement. Update and one Fill accept any
''' System.Data.DataSet. Typed overloads fill all rows, a startRow/maxRows window, or one Long
''' jobID. The Long iEmployeeContactContactID key has its own record count, paged fill and full
''' fill. Its paged fill takes that key before startRow and maxRows.
''' </summary>
Public Interface IiJobDataAdapter
    
    Function Update(ByVal dataSet As System.Data.DataSet) As Integer
    
    Function GetRecordCount() As Integer
    
    Function FillPage(ByVal dataSet As iJobDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    
    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
    
    Function GetRecordCountByiEmployeeContactContactID(ByVal iEmployeeContactContactID As Long) As Integer
    
    Function FillPageByiEmployeeContactContactID(ByVal dataSet As iJobDataSet, ByVal iEmployeeContactContactID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    
    Function FillByiEmployeeContactContactID(ByVal dataSet As iJobDataSet, ByVal iEmployeeContactContactID As Long) As Integer
    
    Function FillByJobID(ByVal dataSet As iJobDataSet, ByVal jobID As Long) As Boolean
    
    Function Fill(ByVal dataSet As iJobDataSet) As Integer
    
    Function Fill(ByVal dataSet As iJobDataSet, ByVal jobID As Long) As Integer
End Interface
