' Declares an address adapter contract built from repeated triples. For each of company, country,
' suburb, state, address type and postcode there is a count, a paged fill and a full fill sharing
' one Long key. Alongside these sit an unfiltered count, page and fill, an Update taking any
' DataSet, and two lookups by address ID, one Boolean and one Integer. To page through the rows
' for one key, pass the same ID to GetRecordCountByX and to FillPageByX.
Option Strict On

Imports System.Data.SqlClient

Public Interface IxAddressesDataAdapter

  ''' <summary>
  ''' Accepts any DataSet, whereas every fill member except one requires the typed
  ''' xAddressesDataSet.
  ''' </summary>
  Function Update(ByVal dataSet As DataSet) As Integer
  Function GetRecordCount() As Integer
  Function FillPage(ByVal dataSet As xAddressesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
  Function Fill(ByVal dataSet As DataSet) As Integer
  ''' <summary>
  ''' The key is a 64-bit Long but the count returns Integer, so a count can never exceed
  ''' 2,147,483,647.
  ''' </summary>
  Function GetRecordCountByCompanyID(ByVal companyID As Long) As Integer
  ''' <summary>
  ''' If each call yields at most maxRows rows, then a count of 45 with maxRows 20 needs three calls
  ''' to cover every row, and the last call holds at most 5 rows.
  ''' </summary>
  Function FillPageByCompanyID(ByVal dataSet As xAddressesDataSet, ByVal companyID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
  Function FillByCompanyID(ByVal dataSet As xAddressesDataSet, ByVal companyID As Long) As Integer
  Function GetRecordCountByCountryID(ByVal countryID As Long) As Integer
  Function FillPageByCountryID(ByVal dataSet As xAddressesDataSet, ByVal countryID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
  Function FillByCountryID(ByVal dataSet As xAddressesDataSet, ByVal countryID As Long) As Integer
  Function GetRecordCountBySuburbID(ByVal suburbID As Long) As Integer
  Function FillPageBySuburbID(ByVal dataSet As xAddressesDataSet, ByVal suburbID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
  Function FillBySuburbID(ByVal dataSet As xAddressesDataSet, ByVal suburbID As Long) As Integer
  Function GetRecordCountByStateID(ByVal stateID As Long) As Integer
  Function FillPageByStateID(ByVal dataSet As xAddressesDataSet, ByVal stateID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
  Function FillByStateID(ByVal dataSet As xAddressesDataSet, ByVal stateID As Long) As Integer
  Function GetRecordCountByAddressTypeID(ByVal addressTypeID As Long) As Integer
  Function FillPageByAddressTypeID(ByVal dataSet As xAddressesDataSet, ByVal addressTypeID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
  Function FillByAddressTypeID(ByVal dataSet As xAddressesDataSet, ByVal addressTypeID As Long) As Integer
  Function GetRecordCountByPostcodeID(ByVal postcodeID As Long) As Integer
  Function FillPageByPostcodeID(ByVal dataSet As xAddressesDataSet, ByVal postcodeID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
  Function FillByPostcodeID(ByVal dataSet As xAddressesDataSet, ByVal postcodeID As Long) As Integer
  ''' <summary>
  ''' Takes the same arguments as the last Fill overload but returns Boolean. The two differ by name
  ''' because Visual Basic cannot overload on return type alone.
  ''' </summary>
  Function FillByAddressID(ByVal dataSet As xAddressesDataSet, ByVal addressID As Long) As Boolean
  Function Fill(ByVal dataSet As xAddressesDataSet) As Integer
  Function Fill(ByVal dataSet As xAddressesDataSet, ByVal addressID As Long) As Integer

End Interface
