' Runs one SELECT over inventory rows joined to their item, location and site, and returns the
' open IDataReader to the caller. Open throws away any earlier data store, then builds a new one.
' It takes a connection tied to the current transaction and puts the optional Filter ahead of
' three LIKE conditions. Then it binds the padded search values and executes. Dispose (or Close)
' closes the reader, then the connection, then disposes the data store. Order holds OrderAttribute
' entries that become the ORDER BY text each time Open runs.
Imports System
Imports System.Data
Imports System.Threading
Imports Deklarit.Data
Imports Deklarit.Utils

Public Class vwGetInventoryByItemNoDataReader
	Implements System.IDisposable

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

	Public Sub New()
		init_order_Iinventory()

		' Order is empty here, so both strings start as "" and the query has no ORDER BY until
		' entries are added before Open.
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
	End Sub

	Private Sub init_reader()
		Initialize()
		' The order strings are rebuilt on every Open, so changes made to Order after construction
		' take effect.
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
		dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

		m_Disposed = False
		m_Closed = True

    End Sub

	Public Property Transaction() As IDbTransaction
		Get
			Return daCurrentTransaction
		End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            ' An explicitly assigned transaction is marked as not from the thread slot, so
            ' Initialize will not replace it.
            daTransactionFromSlot = False
        End Set
	End Property

	Public Function Open(ByVal strItemNo As String, ByVal strLocationName As String, ByVal strSiteName As String) As IDataReader

		' Reopening first releases the previous reader, connection and data store; Dispose does
		' nothing if they were already released.
		If dsDefault IsNot Nothing Then Dispose()
		init_reader()
		m_Closed = False

		' Direct connection to the database.
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		' filterString is placed directly after WHERE and before the three LIKE conditions.
		m_WhereString = " WHERE " + filterString + " " + _
			" (T2.[ItemNo] like '%' + @strItemNo + '%') AND (T3.[LocationName] like '%' + @strLocationName + '%') AND (T4.[SiteName] like '%' + @strSiteName + '%')"

		scmdbuf = "SELECT TM1.[InventoryID], TM1.[ItemID], TM1.[LocationID], T3.[SiteID], T4.[SiteName], T3.[LocationName], T2.[ItemNo] FROM ((([iInventory] TM1 INNER JOIN [iItem] T2 ON T2.[ItemID] = TM1.[ItemID]) INNER JOIN" + _
			" [iLocation] T3 ON T3.[LocationID] = TM1.[LocationID]) INNER JOIN [iSite] T4 ON T4.[SiteID] = T3.[SiteID])" + _
			m_WhereString + " " + orderString + "  "

		cmiInventorySelect3 = connDefault.GetCommand(scmdbuf, false)

		' Parameters are added only when the command has none, so a command that already carries
		' them is not given duplicates.
		If cmiInventorySelect3.IDbCommand.Parameters.Count = 0 Then
			cmiInventorySelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strItemNo", DbType.[String], 50))
			cmiInventorySelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strLocationName", DbType.[String], 50))
			cmiInventorySelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strSiteName", DbType.[String], 50))
		End If


        ' Each value is right-trimmed and padded to 50 characters with '%'. For example, "AB "
        ' becomes "AB" followed by 48 '%', so the LIKE matches any text containing "AB".
        lV8strItem = StringUtil.PadRight(StringUtil.RTrim(strItemNo), 50, "%")
        lV9strLoca = StringUtil.PadRight(StringUtil.RTrim(strLocationName), 50, "%")
        lV10strSit = StringUtil.PadRight(StringUtil.RTrim(strSiteName), 50, "%")
        cmiInventorySelect3.SetParameter(0, lV8strItem)
	cmiInventorySelect3.SetParameter(1, lV9strLoca)
	cmiInventorySelect3.SetParameter(2, lV10strSit)
	' Or keeps the flags already in the mask and adds MapNoRowsToNull.
	cmiInventorySelect3.ErrorMask = cmiInventorySelect3.ErrorMask Or Deklarit.Data.ErrorMask.MapNoRowsToNull

        ' Configuration.ReaderCommandBehavior is used only when there is no transaction; inside a
        ' transaction the reader uses the default behavior.
        iInventorySelect3 = cmiInventorySelect3.ExecuteReader(CommandBehavior.Default Or CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))

        Return iInventorySelect3

    End Function

    ' DataReader Close
    Public Sub Dispose() Implements IDisposable.Dispose

        If Not Me.m_Disposed Then
            Me.m_Disposed = True

            ' The nested Finally blocks make sure the connection is closed even if closing the
            ' reader throws, and the data store is disposed even if closing the connection throws.
            Try

                If iInventorySelect3 IsNot Nothing Then iInventorySelect3.Close()

            Finally

                Try

                    If connDefault IsNot Nothing Then connDefault.Close()

                Finally

                    Cleanup()

                End Try

            End Try

        End If

    End Sub
    Public Sub Close()

        Dispose()

    End Sub


	Public Property Order() As ArrayList
		Get
			Return orderArray
		End Get
		Set(ByVal Value As ArrayList)
			orderArray = Value
		End Set
	End Property

	''' <summary>
	''' With AscendingOrder False, every entry's direction is flipped, which gives the reverse
	''' order. Example: one ascending InventoryID entry yields " ORDER BY  TM1.[InventoryID]" for
	''' True and the same text with " DESC" for False. An empty list yields "".
	''' </summary>
	Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
		Dim orderStr As String
		orderStr = ""

		Dim pref As String
		pref = ""

		If ListOrder.Count > 0 Then
			pref = " ORDER BY "
		End If

		Dim order As OrderAttribute
		For Each order In ListOrder
			If order.OrderAttributeAscending = AscendingOrder Then
				orderStr = orderStr + pref + " " + order.OrderAttributeString
			Else
				orderStr = orderStr + pref + " " + order.OrderAttributeString + " DESC"
			End If

			' After the first entry, the prefix becomes a comma, so later columns are appended to
			' the same ORDER BY.
			pref = ", "
		Next

		Return orderStr
	End Function

	Public Property Filter() As String
		Get
			Return filterCondition
		End Get
		Set(ByVal Value As String)
			filterCondition = Value
			filterString = Deklarit.Data.QueryHelper.AddFilterString(filterCondition)
		End Set
	End Property


	Private Sub init_order_Iinventory()
		Me.Order = New ArrayList()
	End Sub

	Public Class OrderAttribute
		Public OrderAttributeName As Attribute
		Public OrderAttributeAscending As Boolean
		Public OrderAttributeString As String

		Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
			Me.OrderAttributeName = orderAttributeName
			Me.OrderAttributeAscending = orderAttributeAscending
			' The enum value indexes attributeNames, so each Attribute member needs a matching
			' entry at the same position.
			Me.OrderAttributeString = attributeNames(CInt(OrderAttributeName))
		End Sub

		Public Sub New(ByVal orderAttributeName As Attribute)
			Me.OrderAttributeName = orderAttributeName
			Me.OrderAttributeAscending = True
			Me.OrderAttributeString = attributeNames(CInt(OrderAttributeName))
		End Sub
	End Class

	Public Enum Attribute
		InventoryID
	End Enum

	Private Shared attributeNames As [String]() = New [String]() {"TM1.[InventoryID]"}

	Public Shared Function GetAttributeName(ByVal attribute As vwGetInventoryByItemNoDataReader.Attribute) As String
		Return attributeNames(CInt(attribute))
	End Function
	Protected Sub Cleanup()

		If dsDefault IsNot Nothing Then dsDefault.Dispose()

	End Sub

	' The following shows all the connection and commands used by the SELECT statement

	' Variable definitions
	Private dsDefault As Deklarit.Data.DataStore
	Private connDefault As Deklarit.Data.ReadWriteConnection

	' Database Table Inventory
	Private cmiInventorySelect3 As Deklarit.Data.ReadWriteCommand
	Private iInventorySelect3 As IDataReader

	' Variable declaration fOR MODIFY and LOOK, if necessary
	Private lV8strItem As String
	Private lV9strLoca As String
	Private lV10strSit As String

	Private Sub Initialize()
		m_Disposed = False
		m_Closed = False

		scmdbuf = ""
		m_WhereString = ""

		lV8strItem = ""
		lV9strLoca = ""
		lV10strSit = ""
		' Reloads from the thread slot when no transaction is set, or when the current one came
		' from the slot, so each Open picks up the slot's present value.
		If Transaction Is Nothing OrElse daTransactionFromSlot Then
			Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
			' This must follow the property assignment, because the setter clears this flag.
			daTransactionFromSlot = True
		End If
	End Sub

End Class
