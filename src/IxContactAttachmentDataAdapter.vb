' Declares a contact attachment adapter contract. It has an Update over any DataSet, unfiltered
' count, page and fill members, and two count, page and fill triples keyed by a Long contact ID
' and a Long attachment type ID. It finishes with Boolean and Integer lookups by attachment ID.
Option Strict On

Imports System.Data.SqlClient

Public Interface IxContactAttachmentDataAdapter

  Function Update(ByVal dataSet As DataSet) As Integer
  Function GetRecordCount() As Integer
  Function FillPage(ByVal dataSet As xContactAttachmentDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
  Function Fill(ByVal dataSet As DataSet) As Integer
  ''' <summary>
  ''' Belongs to the contact ID triple; giving the same contactID to FillPageByContactID keeps its
  ''' pages inside this count.
  ''' </summary>
  Function GetRecordCountByContactID(ByVal contactID As Long) As Integer
  Function FillPageByContactID(ByVal dataSet As xContactAttachmentDataSet, ByVal contactID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
  Function FillByContactID(ByVal dataSet As xContactAttachmentDataSet, ByVal contactID As Long) As Integer
  ''' <summary>
  ''' Belongs to the attachment type ID triple, which works the same way as the contact ID triple
  ''' above.
  ''' </summary>
  Function GetRecordCountByAttachmentTypeID(ByVal attachmentTypeID As Long) As Integer
  Function FillPageByAttachmentTypeID(ByVal dataSet As xContactAttachmentDataSet, ByVal attachmentTypeID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
  Function FillByAttachmentTypeID(ByVal dataSet As xContactAttachmentDataSet, ByVal attachmentTypeID As Long) As Integer
  ''' <summary>
  ''' Same arguments as the Fill overload two lines down, but reports a Boolean instead of an
  ''' Integer.
  ''' </summary>
  Function FillByAttachmentID(ByVal dataSet As xContactAttachmentDataSet, ByVal attachmentID As Long) As Boolean
  Function Fill(ByVal dataSet As xContactAttachmentDataSet) As Integer
  Function Fill(ByVal dataSet As xContactAttachmentDataSet, ByVal attachmentID As Long) As Integer

End Interface
