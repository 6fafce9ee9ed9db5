Imports Deklarit
Imports Deklarit.Data
Imports Deklarit.Utils
Imports Microsoft.Practices.EnterpriseLibrary.PolicyInjection
Imports System.ComponentModel
Imports System.Data.SqlTypes
Imports System.Runtime.InteropServices
Imports System.Runtime.Serialization
Imports System.Security.Permissions



#Region "Generated code"

Partial Public Class iKitItemsDataAdapter
	Implements System.Data.IDataAdapter, IiKitItemsDataAdapter

	#Region "Private members"
	Private iKitItemsSet As iKitItemsDataSet
	Private daCurrentTransaction As System.Data.IDbTransaction
	Private daTransactionFromSlot As Boolean
	Private rowiKitItems As iKitItemsDataSet.iKitItemsRow
	''' <summary>
	''' This stays Nothing until GetFillParameters is called. Once it is set, Fill(dataSet)
	''' loads a single row by key.
	''' </summary>
	Private fillDataParameters() As System.Data.Common.DbParameter
	''' <summary>
	''' The column order here must match the ordinal reads in ScanLoadIkititems: 0 KitItemID
	''' (Int64), 1 KitID (Int32), 2 KitItemQuantity (Int32) and 3 ItemID (Int64).
	''' </summary>
	Private ReadOnly m_SelectString99 As String = "TM1.[KitItemID], TM1.[KitID], TM1.[KitItemQuantity], TM1.[ItemID]"

	Private Sub InitializeMembers()

		iKitItemsSet = New iKitItemsDataSet()

		Initialize()
		' Each public entry point builds a new DataStore here, and Cleanup disposes it when
		' the call ends.
		dsDefault  = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
	End Sub

	#End Region

	#Region "Constructors"

	Public Sub New()

		MyBase.New()
		
	End Sub

	#End Region

	#Region "Public properties"
	Public Property Transaction() As System.Data.IDbTransaction
		Get
			Return daCurrentTransaction
		End Get
		Set
			daCurrentTransaction = Value
			daTransactionFromSlot = False
		End Set
	End Property
	#End Region

	#Region "IDataAdapter new implementation"

	Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
		Get
			' The getter always returns Passthrough, and assigned values are ignored.
			Return System.Data.MissingMappingAction.Passthrough
		End Get
		Set(ByVal Value As System.Data.MissingMappingAction)
		End Set
	End Property

	Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
		Get
			' The getter always returns Ignore, and assigned values are ignored.
			Return System.Data.MissingSchemaAction.Ignore
		End Get
		Set(ByVal Value As System.Data.MissingSchemaAction)
		End Set
	End Property

	Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
		Get
			' A new empty collection is returned on every call, so any mappings added to it
			' are lost.
			return new System.Data.Common.DataTableMappingCollection()
		End Get
	End Property

	Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
		Dim arr(dataSet.Tables.Count - 1) As System.Data.DataTable
		dataSet.Tables.CopyTo(arr, 0)
		Return arr
	End Function

	Public Overridable Function Fill( ByVal dataSet As iKitItemsDataSet, ByVal dataRecord As System.Data.IDataRecord ) As Integer
		Return Fill(dataSet, CLng(dataRecord.Item("KitItemID")))
	End Function

	Public Overridable Function Fill( ByVal dataSet As iKitItemsDataSet, ByVal dataRecord As System.Data.DataRow ) As Integer
		
		Return Fill(dataSet, CLng(dataRecord.Item("KitItemID")))
	
	End Function

	Public Overridable Function Fill( ByVal dataSet As iKitItemsDataSet, ByVal kitItemID As Long ) As Integer Implements IiKitItemsDataAdapter.Fill

		' A missing row throws instead of returning.
		Dim rowsBefore As Integer = dataSet.iKitItems.Rows.Count
		If FillByKitItemID(dataSet, kitItemID) = False Then Throw New iKitItemsNotFoundException(String.Format(Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"),resourceManagerTables.GetString("iKitItems")))
		Return dataSet.iKitItems.Rows.Count - rowsBefore

	End Function


	Public Overridable Function Fill(ByVal dataSet As iKitItemsDataSet) As Integer Implements IiKitItemsDataAdapter.Fill

		Dim rowsBefore As Integer = dataSet.iKitItems.Rows.Count
		If Not (Me.fillDataParameters Is Nothing) Then
			' Once GetFillParameters has been called, Fill loads a single row by that
			' parameter's Value instead of every row. Value must hold something Long.Parse
			' accepts.
			Return Me.Fill(dataSet, Long.Parse(Me.fillDataParameters(0).Value.ToString))
		Else
			Try
				InitializeMembers()

				connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
				iKitItemsSet = dataSet
				' startRow 0 and maxRows -1 read the whole table.
				LoadChildIkititems(0, -1)
				dataSet.AcceptChanges()
			Finally
				Cleanup()
			End Try
		End If

		Return dataSet.iKitItems.Rows.Count - rowsBefore

	End Function

	Public Overridable Function FillByKitItemID( ByVal dataSet As iKitItemsDataSet, ByVal kitItemID As Long) As Boolean Implements IiKitItemsDataAdapter.FillByKitItemID

		InitializeMembers()

		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		iKitItemsSet = dataSet
		' This row is never added to the table. It only carries KitItemID as the query
		' parameter and then receives the values of the first result.
		rowiKitItems = iKitItemsSet.iKitItems.NewiKitItemsRow
		rowiKitItems.KitItemID = kitItemID
		Try
			LoadByKitItemID(0, -1)
			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try
		' RcdFound99 is 0 when the key matched no row. The Fill overload that takes a key
		' turns that into iKitItemsNotFoundException.
		If RcdFound99 = 0 Then Return False
		Return True

	End Function

	Public Overridable Function FillByItemID( ByVal dataSet As iKitItemsDataSet, ByVal itemID As Long ) As Integer Implements IiKitItemsDataAdapter.FillByItemID

		InitializeMembers()

		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		iKitItemsSet = dataSet
		rowiKitItems = iKitItemsSet.iKitItems.NewiKitItemsRow
		rowiKitItems.ItemID= itemID
		Try
			LoadByItemID(0, -1)
			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try
		Return 0

	End Function

	Public Overridable Function FillPageByItemID( ByVal dataSet As iKitItemsDataSet, ByVal itemID As Long, ByVal startRow As Integer, ByVal maxRows As Integer ) As Integer Implements IiKitItemsDataAdapter.FillPageByItemID

		InitializeMembers()

		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		iKitItemsSet = dataSet
		rowiKitItems = iKitItemsSet.iKitItems.NewiKitItemsRow()
		rowiKitItems.ItemID= itemID
		Try
			LoadByItemID(startRow, maxRows)
			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try

		Return 0

	End Function

	Public Overridable Function GetRecordCountByItemID(ByVal itemID As Long) As Integer Implements IiKitItemsDataAdapter.GetRecordCountByItemID

		Try
			InitializeMembers()

			Return GetInternalRecordCountByItemID(itemID)
		Finally
			Cleanup()
		End Try
	End Function

	Private Function GetInternalRecordCountByItemID(ByVal itemID As Long) As Integer

		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		' NOLOCK reads can count uncommitted rows, so this count may differ from the rows a
		' later Fill returns.
		cmiKitItemsSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [iKitItems] WITH (NOLOCK) WHERE [ItemID] = @ItemID ", False)
		' The parameter is added only when the command has none, so a command that already
		' defines it does not get a second copy.
		If cmiKitItemsSelect1.IDbCommand.Parameters.Count = 0 Then cmiKitItemsSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", System.Data.DbType.Int64))
		cmiKitItemsSelect1.SetParameter(0, itemID)
		Me.iKitItemsSelect1 = cmiKitItemsSelect1.FetchData 
		If Me.iKitItemsSelect1.IsDBNull(0) Then
			recordCount = 0
		Else
			recordCount = Me.iKitItemsSelect1.GetInt32(0)
		End If
		iKitItemsSelect1.Close()

		Return recordCount

	End Function

	Public Overridable Function Fill( ByVal dataSet As System.Data.DataSet ) As Integer Implements System.Data.IDataAdapter.Fill, IiKitItemsDataAdapter.Fill

		iKitItemsSet = TryCast(dataSet, iKitItemsDataSet)
		If iKitItemsSet Is Nothing Then
			iKitItemsSet = New iKitItemsDataSet()
			Fill(iKitItemsSet)
			dataSet.Merge(iKitItemsSet)
			Return iKitItemsSet.iKitItems.Rows.Count
		End If
		Return Fill(iKitItemsSet)

	End Function

	Public Overridable Function FillPage( ByVal dataSet As iKitItemsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer ) As Integer Implements IiKitItemsDataAdapter.FillPage

		InitializeMembers()

		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		iKitItemsSet = dataSet
		Try
			LoadChildIkititems(startRow, maxRows)
			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try
		Return 0

	End Function

	Public Overridable Function GetRecordCount() As Integer Implements IiKitItemsDataAdapter.GetRecordCount

		Try
			InitializeMembers()

			Return GetInternalRecordCount()
		Finally
			Cleanup()
		End Try
	End Function

	Private Function GetInternalRecordCount() As Integer

		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		' NOLOCK reads can count uncommitted rows, so this count may differ from the rows a
		' later Fill returns.
		cmiKitItemsSelect2 = connDefault.GetCommand("SELECT COUNT(*) FROM [iKitItems] WITH (NOLOCK) ", False)
		iKitItemsSelect2 = cmiKitItemsSelect2.FetchData
		If iKitItemsSelect2.IsDBNull(0) Then
			recordCount = 0
		Else
			recordCount = iKitItemsSelect2.GetInt32(0)
		End If
		iKitItemsSelect2.Close()

		Return recordCount

	End Function

	public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
		
		If fillDataParameters Is Nothing Then
			' The parameter is created without a Value. The caller must set Value before
			' calling Fill.
			Dim factory As System.Data.Common.DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
			Dim parameter As System.Data.Common.DbParameter = factory.CreateParameter()
			parameter.ParameterName = "KitItemID"
			parameter.DbType = System.Data.DbType.Int64
			fillDataParameters = New System.Data.Common.DbParameter() {parameter}
		End If

		Return fillDataParameters

	End Function

	Public Overridable Function Update( ByVal dataSet As System.Data.DataSet ) As Integer Implements System.Data.IDataAdapter.Update, IiKitItemsDataAdapter.Update

		' dataSet is converted to iKitItemsDataSet on assignment.
		Dim typedSet As iKitItemsDataSet = dataSet
		InitializeMembers()

		iKitItemsSet = typedSet
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		If Not iKitItemsSet Is Nothing Then

			Try
				connDefault.BeginTransaction()

				For Each rowiKitItems In iKitItemsSet.iKitItems
					' Unchanged rows are skipped and send no SQL.
					If Helpers.IsRowChanged(rowiKitItems) Then
						' This call must come before the insert, update or delete. It sets
						' Gx_mode, the original values and the remove flag that those steps
						' read.
						ReadRowIkititems()
						' Added rows are inserted, Deleted rows are deleted, and all other
						' changed rows are updated.
						If rowiKitItems.RowState = System.Data.DataRowState.Added Then
							InsertIkititems()
						ElseIf _Gxremove Then
							Delete()
						Else
							UpdateIkititems()
						End If
					End If
				Next
				connDefault.Commit()
				dataSet.AcceptChanges ()

			Catch exception As System.Exception
				' Any failure on any row undoes all rows written in this call, so a batch is
				' saved completely or not at all.
				connDefault.Rollback()
				Throw exception
			Finally
				Cleanup()
			End Try

		Else
			' Passing Nothing throws ArgumentException before any transaction is begun.
			Cleanup()
			Throw New System.ArgumentException(resourceManager.GetString("nulldset"))
		End If
		Return 0

	End Function


	#End Region

	#Region "Private subs, functions"


	Private Sub LoadRowIkititems()

		AddRowIkititems

	End Sub

	Private Sub ReadRowIkititems()

		' Gx_mode follows the row state. It decides whether the concurrency check runs and
		' which statement type the events report.
		Gx_mode = Mode.FromRowState( rowiKitItems.RowState )
		If rowiKitItems.RowState <> System.Data.DataRowState.Added Then
			' Non-added rows are compared by their Original version, which holds the values as
			' they were loaded. Added rows have no Original version, so their current values
			' are used.
			m__KitIDOriginal = rowiKitItems.Item("KitID", System.Data.DataRowVersion.Original)
			m__KitItemQuantityOriginal = rowiKitItems.Item("KitItemQuantity", System.Data.DataRowVersion.Original)
			m__ItemIDOriginal = rowiKitItems.Item("ItemID", System.Data.DataRowVersion.Original)
		Else
			m__KitIDOriginal = rowiKitItems.Item("KitID")
			m__KitItemQuantityOriginal = rowiKitItems.Item("KitItemQuantity")
			m__ItemIDOriginal = rowiKitItems.Item("ItemID")
		End If

		' This flag picks the delete branch in Update. It must be set here, before the branch
		' is chosen.
		_Gxremove = rowiKitItems.RowState = System.Data.DataRowState.Deleted
		If _Gxremove Then
			' A Deleted row's current values cannot be read. The row is replaced by the one
			' CloneOriginalDataRow returns, so Delete can read KitItemID and event handlers
			' receive the row's values.
			rowiKitItems = DirectCast(DataSetUtil.CloneOriginalDataRow(rowiKitItems), iKitItemsDataSet.iKitItemsRow)
		End If
	End Sub

	Private Sub CheckIntegrityErrorsIkititems()

		Dim cdIntegrity As ReadWriteCommand = connDefault.GetCommand("SELECT [ItemID] FROM [iItem] WITH (NOLOCK) WHERE [ItemID] = @ItemID ", False)
		If cdIntegrity.IDbCommand.Parameters.Count = 0 Then cdIntegrity.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", System.Data.DbType.Int64))
		cdIntegrity.SetParameter(0, rowiKitItems.Item("ItemID"))
		Dim drIntegrity As System.Data.IDataReader = cdIntegrity.FetchData
		If Not cdIntegrity.HasMoreRows Then
			drIntegrity.Close()
			Throw New iItemForeignKeyNotFoundException(String.Format(Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"),resourceManagerTables.GetString("iItem")))
		End If
		drIntegrity.Close()
		
		' Reached only when the referenced item row exists.
		Throw New ForeignKeyNotFoundException(resourceManager.GetString("refinterror"))

	End Sub

	Private Sub GetByPrimaryKey()

		Dim cdGetByKey As ReadWriteCommand = connDefault.GetCommand("SELECT [KitItemID], [KitID], [KitItemQuantity], [ItemID] FROM [iKitItems] WITH (NOLOCK) WHERE [KitItemID] = @KitItemID ", False)
		If cdGetByKey.IDbCommand.Parameters.Count = 0 Then cdGetByKey.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@KitItemID", System.Data.DbType.Int64))
		cdGetByKey.SetParameter(0, rowiKitItems.Item("KitItemID"))
		Dim drGetByKey As System.Data.IDataReader = cdGetByKey.FetchData
		If cdGetByKey.HasMoreRows Then
			RcdFound99 = 1
			rowiKitItems.Item("KitItemID") = dsDefault.Db.GetInt64(drGetByKey, 0)
			rowiKitItems.Item("KitID") = dsDefault.Db.GetInt32(drGetByKey, 1)
			rowiKitItems.Item("KitItemQuantity") = dsDefault.Db.GetInt32(drGetByKey, 2)
			rowiKitItems.Item("ItemID") = dsDefault.Db.GetInt64(drGetByKey, 3)
			sMode99 = Gx_mode
			Gx_mode = System.Data.StatementType.Select
			Gx_mode = sMode99
		Else
			RcdFound99 = 0
		End If
		drGetByKey.Close()

	End Sub

	Private Sub CheckOptimisticConcurrencyIkititems()

		' Inserts have no stored row to compare with, so only updates and deletes are checked.
		If Gx_mode <> System.Data.StatementType.Insert Then
			' UPDLOCK keeps the row locked until the surrounding transaction ends, so nobody
			' can change it between this comparison and the write that follows.
			Dim cdLock As ReadWriteCommand = connDefault.GetCommand("SELECT [KitItemID], [KitID], [KitItemQuantity], [ItemID] FROM [iKitItems] WITH (UPDLOCK) WHERE [KitItemID] = @KitItemID ", False)
			If cdLock.IDbCommand.Parameters.Count = 0 Then cdLock.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@KitItemID", System.Data.DbType.Int64))
			cdLock.SetParameter(0, rowiKitItems.Item("KitItemID"))
			Dim drLock As System.Data.IDataReader = cdLock.FetchData
			' A row held by another session is reported as locked before any values are
			' compared.
			If cdLock.Locked Then
				drLock.Close()
				Throw New iKitItemsDataLockedException(String.Format(Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("lock"),resourceManagerTables.GetString("iKitItems")))
			End If
			' The row is taken as changed if it no longer exists or if any of KitID,
			' KitItemQuantity or ItemID differs from the value captured in ReadRowIkititems.
			' Any such difference throws iKitItemsDataChangedException, which stops the whole
			' batch.
			If (Not cdLock.HasMoreRows OrElse (Not m__KitIDOriginal.Equals(dsDefault.Db.GetInt32(drLock, 1))) OrElse (Not m__KitItemQuantityOriginal.Equals(dsDefault.Db.GetInt32(drLock, 2))) OrElse (Not m__ItemIDOriginal.Equals(dsDefault.Db.GetInt64(drLock, 3)))) Then
				drLock.Close()
				Throw New iKitItemsDataChangedException(String.Format(Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("waschg"),resourceManagerTables.GetString("iKitItems")))
			End If
			drLock.Close()
		End If

	End Sub

	Private Sub InsertIkititems()

		CheckOptimisticConcurrencyIkititems()
		AfterConfirmIkititems()

		Dim cdInsert As ReadWriteCommand = connDefault.GetCommand("INSERT INTO [iKitItems] ([KitID], [KitItemQuantity], [ItemID]) VALUES (@KitID, @KitItemQuantity, @ItemID); SELECT SCOPE_IDENTITY()", False)
		If cdInsert.IDbCommand.Parameters.Count = 0 Then
			cdInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@KitID", System.Data.DbType.Int32))
			cdInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@KitItemQuantity", System.Data.DbType.Int32))
			cdInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", System.Data.DbType.Int64))
		End If
		' With these mask bits set, foreign key and duplicate key failures can be tested
		' through ForeignKeyError and DupKey after the statement runs.
		cdInsert.ErrorMask = cdInsert.ErrorMask Or ErrorMask.MaskForeignKeyError
		cdInsert.ErrorMask = cdInsert.ErrorMask Or ErrorMask.MaskDupKey
		cdInsert.SetParameter(0, rowiKitItems.Item("KitID"))
		cdInsert.SetParameter(1, rowiKitItems.Item("KitItemQuantity"))
		cdInsert.SetParameter(2, rowiKitItems.Item("ItemID"))
		Dim drLastKey As System.Data.IDataReader = cdInsert.FetchData
		If Not cdInsert.ForeignKeyError AndAlso Not cdInsert.DupKey Then
			' SCOPE_IDENTITY() comes back as a numeric value, which is read as Decimal and
			' narrowed to Int64. The generated key is written back to the row. The reader is
			' read only when neither error flag is set.
			rowiKitItems.KitItemID = Convert.ToInt64(drLastKey.GetDecimal(0))
		End If
		drLastKey.Close()
		If cdInsert.ForeignKeyError Then
			' A foreign key failure is checked against iItem. A missing item raises
			' iItemForeignKeyNotFoundException; otherwise the general exception at the end of
			' the check is raised. Either way, the save stops.
			CheckIntegrityErrorsIkititems()
		End If
		If cdInsert.DupKey Then
			Throw New System.Data.ConstraintException(String.Format(Globalization.CultureInfo.InvariantCulture, "Duplicate key in {0}.", resourceManagerTables.GetString("iKitItems")))
		End If
		' Raised after the statement has run but before Commit. An exception from a handler
		' still rolls back every row in the batch.
		OniKitItemsUpdated(New iKitItemsEventArgs(rowiKitItems, System.Data.StatementType.Insert))
		EndLevelIkititems()

	End Sub

	Private Sub UpdateIkititems()

		CheckOptimisticConcurrencyIkititems()
		AfterConfirmIkititems()

		Dim cdUpdate As ReadWriteCommand = connDefault.GetCommand("UPDATE [iKitItems] SET [KitID]=@KitID, [KitItemQuantity]=@KitItemQuantity, [ItemID]=@ItemID  WHERE [KitItemID] = @KitItemID", False)
		If cdUpdate.IDbCommand.Parameters.Count = 0 Then
			cdUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@KitID", System.Data.DbType.Int32))
			cdUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@KitItemQuantity", System.Data.DbType.Int32))
			cdUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", System.Data.DbType.Int64))
			cdUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@KitItemID", System.Data.DbType.Int64))
		End If
		cdUpdate.ErrorMask = cdUpdate.ErrorMask Or ErrorMask.MaskForeignKeyError
		cdUpdate.SetParameter(0, rowiKitItems.Item("KitID"))
		cdUpdate.SetParameter(1, rowiKitItems.Item("KitItemQuantity"))
		cdUpdate.SetParameter(2, rowiKitItems.Item("ItemID"))
		cdUpdate.SetParameter(3, rowiKitItems.Item("KitItemID"))
		' The statement matches on KitItemID alone. The locked comparison above guarantees
		' that the row still holds the values that were loaded.
		cdUpdate.ExecuteStmt()
		If cdUpdate.ForeignKeyError Then
			CheckIntegrityErrorsIkititems()
		End If
		OniKitItemsUpdated(New iKitItemsEventArgs(rowiKitItems, System.Data.StatementType.Update))
		EndLevelIkititems()

	End Sub

	Private Sub Delete()

		' Gx_mode is set to Delete first, so that the concurrency check runs and the Updating
		' event reports Delete.
		Gx_mode = System.Data.StatementType.Delete
		CheckOptimisticConcurrencyIkititems()
		AfterConfirmIkititems()

		Dim cdDelete As ReadWriteCommand = connDefault.GetCommand("DELETE FROM [iKitItems]  WHERE [KitItemID] = @KitItemID", False)
		If cdDelete.IDbCommand.Parameters.Count = 0 Then cdDelete.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@KitItemID", System.Data.DbType.Int64))
		cdDelete.ErrorMask = cdDelete.ErrorMask Or ErrorMask.MaskForeignKeyError
		cdDelete.SetParameter(0, rowiKitItems.Item("KitItemID"))
		cdDelete.ExecuteStmt()
		OniKitItemsUpdated(New iKitItemsEventArgs(rowiKitItems, System.Data.StatementType.Delete))
		rowiKitItems.Delete()
		sMode99 = Gx_mode
		Gx_mode = System.Data.StatementType.Delete
		EndLevelIkititems()
		Gx_mode = sMode99

	End Sub

	Private Sub EndLevelIkititems()

		IsModified = 0

	End Sub

	Private Sub ScanByKitItemID(ByVal startRow As Integer, ByVal maxRows As Integer)

		m_WhereString = " WHERE TM1.[KitItemID] = @KitItemID"
		If maxRows >= 0 Then
			If startRow = 0 Then
				' The first page uses TOP. For example, maxRows 10 returns the first 10 rows
				' by KitItemID, and maxRows 0 returns none.
				scmdbuf = "SELECT TOP " + maxRows.ToString + "  " + m_SelectString99 + "  FROM [iKitItems] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[KitItemID]"
			Else
				' ROW_NUMBER counts from 1. For example, startRow 20 and maxRows 10 select
				' rows 21 to 30 in KitItemID order.
				scmdbuf = " SELECT * FROM ( " + "SELECT  " + m_SelectString99 + ", ROW_NUMBER() OVER " + " ( " + " ORDER BY TM1.[KitItemID] ) AS DK_PAGENUM  " + " FROM [iKitItems] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE" + " WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString + " AND " + (startRow + maxRows).ToString
			End If
		Else
			' A negative maxRows means no limit. The unpaged Fill calls pass -1.
			scmdbuf = "SELECT " + m_SelectString99 + " FROM [iKitItems] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[KitItemID] "
		End If
		cmiKitItemsSelect5 = connDefault.GetCommand(scmdbuf, False)
		If cmiKitItemsSelect5.IDbCommand.Parameters.Count = 0 Then cmiKitItemsSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@KitItemID", System.Data.DbType.Int64))
		cmiKitItemsSelect5.SetParameter(0, rowiKitItems.Item("KitItemID"))
		iKitItemsSelect5 = cmiKitItemsSelect5.FetchData
		RcdFound99 = 0
		ScanLoadIkititems()
		LoadDataIkititems(maxRows)

	End Sub

	Private Sub ScanByItemID(ByVal startRow As Integer, ByVal maxRows As Integer)

		m_WhereString = " WHERE TM1.[ItemID] = @ItemID"
		If maxRows >= 0 Then
			If startRow = 0 Then
				scmdbuf = "SELECT TOP " + maxRows.ToString + "  " + m_SelectString99 + "  FROM [iKitItems] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[KitItemID]"
			Else
				scmdbuf = " SELECT * FROM ( " + "SELECT  " + m_SelectString99 + ", ROW_NUMBER() OVER " + " ( " + " ORDER BY TM1.[KitItemID] ) AS DK_PAGENUM  " + " FROM [iKitItems] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE" + " WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString + " AND " + (startRow + maxRows).ToString
			End If
		Else
			scmdbuf = "SELECT " + m_SelectString99 + " FROM [iKitItems] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[KitItemID] "
		End If
		cmiKitItemsSelect5 = connDefault.GetCommand(scmdbuf, False)
		If cmiKitItemsSelect5.IDbCommand.Parameters.Count = 0 Then cmiKitItemsSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", System.Data.DbType.Int64))
		cmiKitItemsSelect5.SetParameter(0, rowiKitItems.Item("ItemID"))
		iKitItemsSelect5 = cmiKitItemsSelect5.FetchData
		RcdFound99 = 0
		ScanLoadIkititems()
		LoadDataIkititems(maxRows)

	End Sub

	Private Sub ScanStartIkititems(ByVal startRow As Integer, ByVal maxRows As Integer)

		m_WhereString = ""
		If maxRows >= 0 Then
			If startRow = 0 Then
				scmdbuf = "SELECT TOP " + maxRows.ToString + "  " + m_SelectString99 + "  FROM [iKitItems] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[KitItemID]"
			Else
				scmdbuf = " SELECT * FROM ( " + "SELECT  " + m_SelectString99 + ", ROW_NUMBER() OVER " + " ( " + " ORDER BY TM1.[KitItemID] ) AS DK_PAGENUM  " + " FROM [iKitItems] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE" + " WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString + " AND " + (startRow + maxRows).ToString
			End If
		Else
			scmdbuf = "SELECT " + m_SelectString99 + " FROM [iKitItems] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[KitItemID] "
		End If
		cmiKitItemsSelect5 = connDefault.GetCommand(scmdbuf, False)
		iKitItemsSelect5 = cmiKitItemsSelect5.FetchData
		RcdFound99 = 0
		ScanLoadIkititems()
		LoadDataIkititems(maxRows)

	End Sub

	Private Sub ScanNextIkititems()

		' Read advances the reader. At the end it returns False, which leaves RcdFound99 at 0
		' and ends the load loop.
		cmiKitItemsSelect5.HasMoreRows = iKitItemsSelect5.Read
		RcdFound99 = 0
		ScanLoadIkititems()

	End Sub

	Private Sub ScanLoadIkititems()

		' Loading runs in Select mode.
		Gx_mode = System.Data.StatementType.Select
		If cmiKitItemsSelect5.HasMoreRows Then
			RcdFound99 = 1
			rowiKitItems.Item("KitItemID") = dsDefault.Db.GetInt64(iKitItemsSelect5, 0)
			rowiKitItems.Item("KitID") = dsDefault.Db.GetInt32(iKitItemsSelect5, 1)
			rowiKitItems.Item("KitItemQuantity") = dsDefault.Db.GetInt32(iKitItemsSelect5, 2)
			rowiKitItems.Item("ItemID") = dsDefault.Db.GetInt64(iKitItemsSelect5, 3)
		End If

	End Sub

	Private Sub ScanEndIkititems()

		iKitItemsSelect5.Close()

	End Sub

	Private Sub AfterConfirmIkititems()

		' Raised after the concurrency check and before the SQL statement, carrying the
		' current Gx_mode. An exception thrown by a handler aborts the save and rolls back the
		' batch.
		OniKitItemsUpdating(New iKitItemsEventArgs(rowiKitItems, Gx_mode))

	End Sub

	Private Sub CreateNewRowIkititems()

		rowiKitItems = iKitItemsSet.iKitItems.NewiKitItemsRow

	End Sub

	Private Sub LoadChildIkititems(ByVal startRow As Integer, ByVal maxRows As Integer)

		CreateNewRowIkititems()
		Dim enforceConstraints As Boolean = iKitItemsSet.EnforceConstraints
		' BeginLoadData suspends notifications, index upkeep and constraints during the load.
		' EndLoadData turns them back on and checks constraints, and the saved
		' EnforceConstraints value is put back.
		iKitItemsSet.iKitItems.BeginLoadData()
		ScanStartIkititems(startRow, maxRows)
		iKitItemsSet.iKitItems.EndLoadData()
		iKitItemsSet.EnforceConstraints = enforceConstraints

	End Sub

	Private Sub LoadDataIkititems(ByVal maxRows As Integer)

		Dim rowCount As Integer = 0
		If RcdFound99 <> 0 Then
			' This call fills the current row again from the reader row that the scan start
			' has already loaded.
			ScanLoadIkititems()
			' The loop stops after maxRows rows. A maxRows of -1 never equals rowCount, so
			' every row is read. For example, maxRows 10 adds at most 10 rows.
			Do While (RcdFound99 <> 0 AndAlso rowCount <> maxRows)
				rowCount += 1
				LoadRowIkititems()
				CreateNewRowIkititems()
				ScanNextIkititems()
			Loop
		End If
		' After the loop, the reader is exhausted and RcdFound99 is back to 0. It is reset to
		' 1 so that callers can see that at least one row was loaded.
		If rowCount > 0 Then
			RcdFound99 = 1
		End If
		ScanEndIkititems()
		If iKitItemsSet.iKitItems.Count > 0 Then
			' Afterwards rowiKitItems points at the last row in the table. If the table is
			' empty, it keeps the unattached row.
			rowiKitItems = iKitItemsSet.iKitItems(iKitItemsSet.iKitItems.Count - 1)
		End If

	End Sub

	Private Sub LoadByKitItemID(ByVal startRow As Integer, ByVal maxRows As Integer)

		Dim enforceConstraints As Boolean = iKitItemsSet.EnforceConstraints
		iKitItemsSet.iKitItems.BeginLoadData()
		ScanByKitItemID(startRow, maxRows)
		iKitItemsSet.iKitItems.EndLoadData()
		iKitItemsSet.EnforceConstraints = enforceConstraints
		If iKitItemsSet.iKitItems.Count > 0 Then
			rowiKitItems = iKitItemsSet.iKitItems(iKitItemsSet.iKitItems.Count - 1)
		End If

	End Sub

	Private Sub LoadByItemID(ByVal startRow As Integer, ByVal maxRows As Integer)

		Dim enforceConstraints As Boolean = iKitItemsSet.EnforceConstraints
		iKitItemsSet.iKitItems.BeginLoadData()
		ScanByItemID(startRow, maxRows)
		iKitItemsSet.iKitItems.EndLoadData()
		iKitItemsSet.EnforceConstraints = enforceConstraints
		If iKitItemsSet.iKitItems.Count > 0 Then
			rowiKitItems = iKitItemsSet.iKitItems(iKitItemsSet.iKitItems.Count - 1)
		End If

	End Sub

	Private Sub AddRowIkititems()

		iKitItemsSet.iKitItems.AddiKitItemsRow(rowiKitItems)

	End Sub

	#End Region

	#Region "iKitItems events"

	Public Event iKitItemsUpdated As iKitItemsUpdateEventHandler

	Private Sub OniKitItemsUpdated(ByVal e As iKitItemsEventArgs)

		If Not (iKitItemsUpdatedEvent Is Nothing) Then
			RaiseEvent iKitItemsUpdated(Me, e)
		End If

	End Sub

	Public Event iKitItemsUpdating As iKitItemsUpdateEventHandler

	Private Sub OniKitItemsUpdating(ByVal e As iKitItemsEventArgs)

		If Not (iKitItemsUpdatingEvent Is Nothing) Then
			RaiseEvent iKitItemsUpdating(Me, e)
		End If

	End Sub

	#End Region

	#Region "Disposing"

	Protected Sub Cleanup()

		' This disposes the DataStore created by InitializeMembers. Every public entry point
		' ends with this call.
		dsDefault.Dispose()

	End Sub

	#End Region

End Class

#End Region

Partial Public Class iKitItemsDataAdapter

	#Region "Private members"

	''' <summary>
	''' RcdFound99 is 1 when the last scan produced a row and 0 otherwise. FillByKitItemID reads it.
	''' </summary>
	Private RcdFound99 As Int16
	Private IsModified As Int16
	Private recordCount As Integer
	Private scmdbuf As String
	Private m_WhereString As String

	''' <summary>
	''' True while the row being saved is a deletion.
	''' </summary>
	Private _Gxremove As Boolean

	Private dsDefault As DataStore

	Private resourceManager As Resources.ResourceManager
	Private resourceManagerTables As Resources.ResourceManager


	#Region "iKitItems commands"

	Private connDefault As ReadWriteConnection

	Private cmiKitItemsSelect1 As ReadWriteCommand
	Private iKitItemsSelect1 As IDataReader

	Private cmiKitItemsSelect2 As ReadWriteCommand
	Private iKitItemsSelect2 As IDataReader

	Private cmiKitItemsSelect5 As ReadWriteCommand
	Private iKitItemsSelect5 As IDataReader


	#End Region

	Private Gx_mode As System.Data.StatementType
	Private sMode99 As System.Data.StatementType
	''' <summary>
	''' These hold the column values captured before a save. They are compared with the stored row
	''' under lock.
	''' </summary>
	Private m__KitIDOriginal As Object
	Private m__KitItemQuantityOriginal As Object
	Private m__ItemIDOriginal As Object


	Private Sub Initialize()

		resourceManager = Deklarit.Utils.ResourceManager.Instance
		resourceManagerTables = New Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
			RcdFound99 = 0
			scmdbuf = ""
			recordCount = 0
			_Gxremove = false
		m__KitIDOriginal = New Object
		m__KitItemQuantityOriginal = New Object
		m__ItemIDOriginal = New Object
		IsModified = 0
		m_WhereString = ""

		If Transaction Is Nothing OrElse daTransactionFromSlot Then
			' When no transaction was set explicitly, the transaction stored in the thread's named
			' data slot is used. A Transaction set by the caller takes precedence.
			Transaction = DirectCast(Threading.Thread.GetData(Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
			daTransactionFromSlot = True
		End If
	End Sub

	#End Region

	#Region "Event delegates and event argument classes "

	Public Delegate Sub iKitItemsUpdateEventHandler(ByVal sender As Object, ByVal e As iKitItemsEventArgs)
	''' <summary>
	''' Carries the row being saved and its statement type to the Updating and Updated handlers. For
	''' deletes, Row is the row produced in ReadRowIkititems.
	''' </summary>
	Public Class iKitItemsEventArgs
		Inherits System.EventArgs

		Public Sub New(ByVal row As iKitItemsDataSet.iKitItemsRow, ByVal statementType As System.Data.StatementType)

			m_dataRow = row
			m_statementType = statementType
			
		End Sub

		Private m_statementType As System.Data.StatementType

		Public ReadOnly Property StatementType() As System.Data.StatementType
			Get
				Return m_statementType
			End Get
		End Property
		
		Private m_dataRow As iKitItemsDataSet.iKitItemsRow

		Public Property Row() As iKitItemsDataSet.iKitItemsRow
			Get
				Return m_dataRow
			End Get
			Set
				m_dataRow = Value
			End Set
		End Property

	End Class
	#End Region

	#Region "Custom Exceptions"

	''' <summary>
	''' Thrown when an iKitItems does not exist in the datastore.
	''' </summary>
	<Serializable()> _
	Public Class iKitItemsNotFoundException
		Inherits Deklarit.DataNotFoundException

		''' <summary>
		''' Constructs an instance of an iKitItems not found exception.
		''' </summary>
		Public Sub New()
			MyBase.New()
		End Sub

		''' <summary>
		''' Constructs an instance of an iKitItems not found exception, with
		''' a specified message that describes the error.
		''' </summary>
		''' <param name="message">A message describing the error.</param>
		Public Sub New(ByVal message As String)
			MyBase.new(message)
		End Sub

		''' <summary>
		''' Constructs an instance of an iKitItems not found exception, with
		''' a specified message and a reference to the inner exception that is 
		''' the cause of this exception.
		''' </summary>
		''' <param name="message">The error message string.</param>
		''' <param name="inner">The inner exception that is the cause of this exception.</param>
		Public Sub New(ByVal message As String, ByVal inner As Exception)
			MyBase.new(message, inner)
		End Sub

		''' <summary>
		''' Constructs an instance of an iKitItems not found exception with a serialized data.
		''' </summary>
		''' <param name="info">The <code>SerializationInfo</code> containing the serialized data.</param>
		''' <param name="context">The <code>StreamingContext</code> contains contextual information about the source or destination.</param>
		Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As StreamingContext)
                
			MyBase.New(info, context)
		End Sub
		
	End Class 

	''' <summary>
	''' Thrown when a foreign key referred to in a iKitItems object does not exist in the datastore.
	''' </summary>
	<Serializable()> _
	Public Class iItemForeignKeyNotFoundException
		Inherits Deklarit.ForeignKeyNotFoundException

		''' <summary>
		''' Constructs an instance of a iItem foreign key not found exception.
		''' </summary>
		Public Sub New()
			MyBase.New()
		End Sub

		''' <summary>
		''' Constructs an instance of an iItem foreign key not found exception,
		''' with a specified message that describes the error.
		''' </summary>
		''' <param name="message">A message describing the error.</param>
		Public Sub New(ByVal message As String)
			MyBase.new(message)
		End Sub

		''' <summary>
		''' Constructs an instance of an iItem foreign key not found exception,
		''' with a specified message and a reference to the inner exception 
		''' that is the cause of this exception.
		''' </summary>
		''' <param name="message">The error message string.</param>
		''' <param name="inner">The inner exception that is the cause of this exception.</param>
		Public Sub New(ByVal message As String, ByVal inner As Exception)
			MyBase.new(message, inner)
		End Sub

		''' <summary>
		''' Constructs an instance of an iItem foreign key not found exception with a serialized data.
		''' </summary>
		''' <param name="info">The <code>SerializationInfo</code> containing the serialized data.</param>
		''' <param name="context">The <code>StreamingContext</code> contains contextual information about the source or destination.</param>
		Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As StreamingContext)
                
			MyBase.New(info, context)
		End Sub
		
	End Class 


	''' <summary>
	''' Thrown when a foreign key referred to in a iKitItems object does not exist in the datastore.
	''' </summary>
	<Serializable()> _
	Public Class ForeignKeyNotFoundException
		Inherits Deklarit.ForeignKeyNotFoundException

		''' <summary>
		''' Constructs an instance of a foreign key not found exception.
		''' </summary>
		Public Sub New()
			MyBase.New()
		End Sub

		''' <summary>
		''' Constructs an instance of a foreign key not found exception, with
		''' a specified message that describes the error.
		''' </summary>
		''' <param name="message">A message describing the error.</param>
		Public Sub New(ByVal message As String)
			MyBase.new(message)
		End Sub

		''' <summary>
		''' Constructs an instance of a foreign key not found exception, with
		''' a specified message and a reference to the inner exception that is 
		''' the cause of this exception.
		''' </summary>
		''' <param name="message">The error message string.</param>
		''' <param name="inner">The inner exception that is the cause of this exception.</param>
		Public Sub New(ByVal message As String, ByVal inner As Exception)
			MyBase.new(message, inner)
		End Sub

		''' <summary>
		''' Constructs an instance of a foreign not found exception with a serialized data.
		''' </summary>
		''' <param name="info">The <code>SerializationInfo</code> containing the serialized data.</param>
		''' <param name="context">The <code>StreamingContext</code> contains contextual information about the source or destination.</param>
		Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As StreamingContext)
                
			MyBase.New(info, context)
		End Sub
		
	End Class 

	''' <summary>
	''' Thrown when a iKitItems  cannot be updated because the record is locked.
	''' </summary>
	<Serializable()> _
	Public Class iKitItemsDataLockedException
		Inherits Deklarit.DataLockedException

		''' <summary>
		''' Constructs an instance of an iKitItems locked exception.
		''' </summary>
		Public Sub New()
			MyBase.New()
		End Sub

		''' <summary>
		''' Constructs an instance of an iKitItems locked exception, with
		''' a specified message that describes the error.
		''' </summary>
		''' <param name="message">A message describing the error.</param>
		Public Sub New(ByVal message As String)
			MyBase.new(message)
		End Sub

		''' <summary>
		''' Constructs an instance of an iKitItems locked exception with a serialized data.
		''' </summary>
		''' <param name="info">The <code>SerializationInfo</code> containing the serialized data.</param>
		''' <param name="context">The <code>StreamingContext</code> contains contextual information about the source or destination.</param>
		Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As StreamingContext)
                
			MyBase.New(info, context)
		End Sub

		''' <summary>
		''' Constructs an instance of an iKitItems locked exception, with
		''' a specified message and a reference to the inner exception that is 
		''' the cause of this exception.
		''' </summary>
		''' <param name="message">The error message string.</param>
		''' <param name="inner">The inner exception that is the cause of this exception.</param>
		Public Sub New(ByVal message As String, ByVal inner As Exception)
			MyBase.new(message, inner)
		End Sub

	End Class


	''' <summary>
	''' Thrown when a iKitItems  cannot be updated because the record has been changed.
	''' </summary>
	<Serializable()> _
	Public Class iKitItemsDataChangedException
		Inherits Deklarit.DataChangedException

		''' <summary>
		''' Constructs an instance of an iKitItems changed exception.
		''' </summary>
		Public Sub New()
			MyBase.New()
		End Sub

		''' <summary>
		''' Constructs an instance of an iKitItems changed exception, with
		''' a specified message that describes the error.
		''' </summary>
		''' <param name="message">A message describing the error.</param>
		Public Sub New(ByVal message As String)
			MyBase.new(message)
		End Sub

		''' <summary>
		''' Constructs an instance of an iKitItems changed exception with a serialized data.
		''' </summary>
		''' <param name="info">The <code>SerializationInfo</code> containing the serialized data.</param>
		''' <param name="context">The <code>StreamingContext</code> contains contextual information about the source or destination.</param>
		Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As StreamingContext)
                
			MyBase.New(info, context)
		End Sub

		''' <summary>
		''' Constructs an instance of an iKitItems changed exception, with
		''' a specified message and a reference to the inner exception that is 
		''' the cause of this exception.
		''' </summary>
		''' <param name="message">The error message string.</param>
		''' <param name="inner">The inner exception that is the cause of this exception.</param>
		Public Sub New(ByVal message As String, ByVal inner As Exception)
			MyBase.new(message, inner)
		End Sub

	End Class

	#End Region

End Class
