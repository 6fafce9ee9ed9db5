Imports System
Imports System.Collections
Imports System.Data
Imports System.Data.Common
Imports System.Resources

Imports Deklarit.Data

''' <summary>
''' Opens a forward-only reader over the TaxID and TaxAmount columns of the iTax table, filtered by
''' Filter and sorted by Order. Each Open rebuilds the ORDER BY text, creates a new DataStore, takes
''' the thread-slot transaction when none was assigned, and returns the live IDataReader. The caller
''' must then call Close or Dispose to release the reader, the connection and the store.
''' </summary>
Public Class vwTaxDataReader
	Implements IDisposable
    #Region " Type-specific Attributes "
	
	Public Enum Attribute
		TaxID
		TaxAmount
	End Enum

	''' <summary>
	''' Column text qualified with the TM1 alias that Open uses, indexed by Attribute ordinal.
	''' </summary>
	Private Shared attributeNames() As String = { _
		"TM1.[TaxID]", _
		"TM1.[TaxAmount]" _
	}

    #End Region

#Region " Variables "
	Private daCurrentTransaction As IDbTransaction
	Private daTransactionFromSlot As Boolean
	Private filterCondition As String
	Private filterString As String
	Private filterStringCond As String
	Private orderString As String
	Private reverseOrderString As String
	Private orderArray As ArrayList
	Private scmdbuf As String
	Private m_WhereString As String
	Private m_Disposed As Boolean
	Private m_Closed As Boolean
	''' <summary>
	''' Created anew by every Open, so each opened reader has its own store.
	''' </summary>
	Private dsDefault As DataStore
	Private connDefault As ReadWriteConnection
	Private cmiTaxSelect3 As ReadWriteCommand
	Private iTaxSelect3 As IDataReader
#End Region
#Region " Inner classes "

    ''' <summary>
    ''' This class represents an attribute of a ORDER BY clause
    ''' </summary>
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String
        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
			Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub

        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
			Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub
    End Class
#End Region
#Region " Constructors "
    Public Sub New()
		MyBase.New()
		
		Init_order_Itax()
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
    End Sub
	
	''' <summary>
	''' Disposes the store left by an earlier Open before a new one is created. Initialize and the
	''' assignment below reset m_Disposed, so the next Dispose runs in full again.
	''' </summary>
	Private Sub init_reader()
		If dsDefault IsNot Nothing Then Dispose()
		Initialize()
		' Rebuilt here so that Order changes made after construction apply to the query.
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
		dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
		m_Disposed = False
		m_Closed = True
	End Sub
#End Region
#Region " Database Open/Close "
    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            daTransactionFromSlot = False
        End Set
    End Property
	''' <summary>
	''' The reader returned stays tied to this object's connection and store until Close or Dispose
	''' is called.
	''' </summary>
	Public Function Open() As IDataReader
		init_reader()
		m_Closed = False
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		m_WhereString = "" & filterString & "  "
		scmdbuf = "SELECT TM1.[TaxID], TM1.[TaxAmount] FROM [iTax] TM1" & m_WhereString & " " & orderString & "  " 
		cmiTaxSelect3 = connDefault.GetCommand(scmdbuf, False)
		cmiTaxSelect3.ErrorMask = cmiTaxSelect3.ErrorMask Or ErrorMask.RecordNotFound
		' Without a transaction the configured reader behavior is used; with one,
		' CommandBehavior.Default is passed.
		iTaxSelect3 = cmiTaxSelect3.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))
		Return iTaxSelect3
	End Function

	''' <summary>
	''' m_Disposed makes repeated calls do nothing. The nested Finally blocks still close the
	''' connection and dispose the store if closing the reader throws.
	''' </summary>
	Public Sub Dispose() Implements IDisposable.Dispose
		If Not m_Disposed Then
			m_Disposed = True
			
			Try
				If iTaxSelect3 IsNot Nothing Then iTaxSelect3.Close
			Finally
				Try
					If connDefault IsNot Nothing Then connDefault.Close()
				Finally
					Cleanup()
				End Try
			End Try
		End If
	End Sub

	''' <summary>
	''' Same effect as Dispose.
	''' </summary>
	Public Sub Close()
		Dispose()
	End Sub
#End Region
#Region " Order by "
	''' <summary>
	''' Same output as the adapter's version: an attribute whose direction differs from
	''' ascendingOrder gets DESC, and an empty list gives an empty string.
	''' </summary>
	Public Shared Function GetOrderString(ByVal listOrder As ArrayList, ByVal ascendingOrder As Boolean) As String
		Dim sResult As String
		Dim sSep As String
		Dim oAttr As vwTaxDataReader.OrderAttribute
		
		sResult = ""
		sSep = ""
		If listOrder.Count > 0 Then sSep = " ORDER BY "
		For Each oAttr In listOrder
			If oAttr.OrderAttributeAscending = ascendingOrder Then
				sResult = sResult & sSep & " " & oAttr.OrderAttributeString
			Else
				sResult = sResult & sSep & " " & oAttr.OrderAttributeString & " DESC"
			End If
			sSep = ", "
		Next
		Return sResult
	End Function
	
    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property
#End Region
#Region " Filter Condition "
	Public Property [Filter]() As String
	Get
		Return filterCondition
	End Get
	Set(ByVal Value As String)
		' The derived strings are stored now and read when Open builds the query.
		filterCondition = Value
		filterString = QueryHelper.GetFilterString(filterCondition)
		filterStringCond = QueryHelper.AddFilterString(filterCondition)
	End Set
	End Property
#End Region
#Region " Order by "
	Private Sub Init_order_Itax()
		Me.Order = New ArrayList
	End Sub
#End Region
#Region " Type-specific Friends "
#End Region
#Region " Type-specific Methods "
    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(attribute)
    End Function

#End Region
#Region " Initialize "
    Protected Sub Cleanup()
		If dsDefault IsNot Nothing Then dsDefault.Dispose()
    End Sub
	
	Private Sub Initialize()
		m_Disposed = False
		m_Closed = False
		scmdbuf = ""
		m_WhereString = ""

		' Uses the thread-slot transaction unless one was assigned through Transaction, and sets
		' the flag back after the setter clears it.
		If Me.Transaction Is Nothing OrElse Me.daTransactionFromSlot Then
			Me.Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
			Me.daTransactionFromSlot = True
		End If
	End Sub
#End Region

End Class
