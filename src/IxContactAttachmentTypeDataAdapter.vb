' Declares a contact attachment type adapter contract: an Update taking any DataSet, a count,
' paged and full fills into xContactAttachmentTypeDataSet, and Boolean and Integer lookups by a
' Long attachment type ID.
Option Strict On

Imports System.Data.SqlClient

Public Interface IxContactAttachmentTypeDataAdapter

  Function Update(ByVal dataSet As DataSet) As Integer
  Function GetRecordCount() As Integer
  Function FillPage(ByVal dataSet As xContactAttachmentTypeDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
  Function Fill(ByVal dataSet As DataSet) As Integer
  Function FillByAttachmentTypeID(ByVal dataSet As xContactAttachmentTypeDataSet, ByVal attachmentTypeID As Long) As Boolean
  Function Fill(ByVal dataSet As xContactAttachmentTypeDataSet) As Integer
  Function Fill(ByVal dataSet As xContactAttachmentTypeDataSet, ByVal attachmentTypeID As Long) As Integer

End Interface
