
''' <summary>
''' Declares what an adapter for iItemCheckOutDataSet must implement. Update and one Fill accept any
''' System.Data.DataSet. Typed overloads fill all rows, a startRow/maxRows window, or one Long
''' itemCheckOutID. Six further Long keys each have a matching record count, paged fill and full
''' fill: locationID, itemID, palletID, lotID, contactID and jobID. In every paged member the key
''' comes first after the data set, followed by startRow and maxRows. This means a count call and
''' its paged call take the same key value.
''' </summary>
Public Interface IiItemCheckOutDataAdapter
    
    Function Update(ByVal dataSet As System.Data.DataSet) As Integer
    
    Function GetRecordCount() As Integer
    
    Function FillPage(ByVal dataSet As iItemCheckOutDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    
    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
    
    ''' <summary>
    ''' The first of six key-specific trios. Each count here returns an Integer and takes only the
    ''' key, with no data set argument.
    ''' </summary>
    Function GetRecordCountByLocationID(ByVal locationID As Long) As Integer
    
    Function FillPageByLocationID(ByVal dataSet As iItemCheckOutDataSet, ByVal locationID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    
    Function FillByLocationID(ByVal dataSet As iItemCheckOutDataSet, ByVal locationID As Long) As Integer
    
    Function GetRecordCountByItemID(ByVal itemID As Long) As Integer
    
    Function FillPageByItemID(ByVal dataSet As iItemCheckOutDataSet, ByVal itemID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    
    Function FillByItemID(ByVal dataSet As iItemCheckOutDataSet, ByVal itemID As Long) As Integer
    
    Function GetRecordCountByPalletID(ByVal palletID As Long) As Integer
    
    Function FillPageByPalletID(ByVal dataSet As iItemCheckOutDataSet, ByVal palletID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    
    Function FillByPalletID(ByVal dataSet As iItemCheckOutDataSet, ByVal palletID As Long) As Integer
    
    Function GetRecordCountByLotID(ByVal lotID As Long) As Integer
    
    Function FillPageByLotID(ByVal dataSet As iItemCheckOutDataSet, ByVal lotID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    
    Function FillByLotID(ByVal dataSet As iItemCheckOutDataSet, ByVal lotID As Long) As Integer
    
    Function GetRecordCountByContactID(ByVal contactID As Long) As Integer
    
    Function FillPageByContactID(ByVal dataSet As iItemCheckOutDataSet, ByVal contactID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    
    Function FillByContactID(ByVal dataSet As iItemCheckOutDataSet, ByVal contactID As Long) As Integer
    
    Function GetRecordCountByJobID(ByVal jobID As Long) As Integer
    
    Function FillPageByJobID(ByVal dataSet As iItemCheckOutDataSet, ByVal jobID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    
    Function FillByJobID(ByVal dataSet As iItemCheckOutDataSet, ByVal jobID As Long) As Integer
    
    ''' <summary>
    ''' Takes the same arguments as the Fill overload keyed by itemCheckOutID, but returns a Boolean
    ''' rather than an Integer.
    ''' </summary>
    Function FillByItemCheckOutID(ByVal dataSet As iItemCheckOutDataSet, ByVal itemCheckOutID As Long) As Boolean
    
    Function Fill(ByVal dataSet As iItemCheckOutDataSet) As Integer
    
    Function Fill(ByVal dataSet As iItemCheckOutDataSet, ByVal itemCheckOutID As Long) As Integer
End Interface
