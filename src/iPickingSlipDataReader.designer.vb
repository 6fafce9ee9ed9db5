Option Strict Off
Option Explicit On

Imports Deklarit.Data
Imports System
Imports System.Data
Imports System.Runtime.CompilerServices


''' <summary> Datareader class for view [iPickingSlip] </summary>
Partial Public Class iPickingSlipDataReader
	Implements System.IDisposable

#Region " Private members "

	Private daCurrentTransaction As System.Data.IDbTransaction
	Private daTransactionFromSlot As Boolean
	Private scmdbuf As String

	Private m_Disposed As Boolean
	Private m_Closed As Boolean


	Private dsDefault As Deklarit.Data.DataStore 
	Private connDefault As Deklarit.Data.ReadWriteConnection

	Private cmiPickingSlipSelect5 As Deklarit.Data.ReadWriteCommand
	Private iPickingSlipSelect5 As System.Data.IDataReader

    Public Sub New()
    End Sub


	Private Sub init_reader()
		If Not dsDefault Is Nothing Then Dispose()
		Initialize()
		dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
		m_Disposed = false
		m_Closed = true
	End Sub 

#End Region

#Region " Public properties "

    ''' <summary> Sets/gets associated transaction </summary>
    Public Property Transaction As System.Data.IDbTransaction
        Set(ByVal Value As System.Data.IDbTransaction)
            daCurrentTransaction = Value
            daTransactionFromSlot = False
        End Set
        Get
            Return daCurrentTransaction
        End Get
    End Property

#End Region

#Region " Data Access Methods "

    ''' <summary> Returns all rows from the iPickingSlip view as a datareader </summary>
	Public Function Open() As System.Data.IDataReader 
		init_reader()
		m_Closed = false

		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		cmiPickingSlipSelect5 = connDefault.GetCommand("SELECT TM1.[PickingSlipID], TM1.[PickingSlipNo], TM1.[PickingSlipTitle], TM1.[PickingSlipDateTime], TM1.[PickingSlipNote] FROM [iPickingSlip] TM1 WITH (NOLOCK) ORDER BY TM1.[PickingSlipID] ", False)
		iPickingSlipSelect5 = cmiPickingSlipSelect5.ExecuteReader(iif(daCurrentTransaction is nothing, configuration.readercommandbehavior, System.Data.CommandBehavior.Default))
		return iPickingSlipSelect5
	End Function 


    ''' <summary> Selects records from the iPickingSlip view using the supplied parameters 
    ''' <para>Pseudo SQL: WHERE ([iPickingSlip].[PickingSlipID] = @PickingSlipID)</para></summary>
	Public Function OpenByPickingSlipID(ByVal pickingSlipID As Long) As System.Data.IDataReader 
		init_reader()
		m_Closed = false

		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		cmiPickingSlipSelect5 = connDefault.GetCommand("SELECT TM1.[PickingSlipID], TM1.[PickingSlipNo], TM1.[PickingSlipTitle], TM1.[PickingSlipDateTime], TM1.[PickingSlipNote] FROM [iPickingSlip] TM1 WITH (NOLOCK) WHERE TM1.[PickingSlipID] = @PickingSlipID ORDER BY TM1.[PickingSlipID] ", False)
		If cmiPickingSlipSelect5.IDbCommand.Parameters.Count = 0 Then
			cmiPickingSlipSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PickingSlipID", DbType.Int64))
		End If
		cmiPickingSlipSelect5.SetParameter(0, pickingSlipID)
		iPickingSlipSelect5 = cmiPickingSlipSelect5.ExecuteReader(iif(daCurrentTransaction is nothing, configuration.readercommandbehavior, System.Data.CommandBehavior.Default))
		return iPickingSlipSelect5
	End Function 

#End Region

#Region " IDisposable Implementation "

	''' <summary> Disposes the datareader's underlying DataStore and Connection </summary>
	Public Sub Dispose() Implements System.IDisposable.Dispose

		If Not m_Disposed Then
			m_Disposed = True
			Try
				If (Not m_Closed) AndAlso (Not iPickingSlipSelect5 is nothing) Then
					m_Closed = true
					iPickingSlipSelect5.Close()
				End If
			Finally
				Try
					If Not connDefault Is Nothing Then connDefault.Close()
				Finally
					Cleanup()
				End Try
			End Try ' Close DataReader
		End If 
	End Sub 

#End Region
#Region " Specializations "

	''' <summary> Forces Close() to act like Dispose() </summary>
	Public Sub Close()
		Dispose()
	End Sub 
#End Region
#Region " Private methods "

	Protected Sub Cleanup()
		If Not dsDefault Is Nothing Then dsDefault.Dispose()
	End Sub 

	Private Sub Initialize()
		m_Disposed = false
		m_Closed = false
		scmdbuf = ""
		If Transaction Is Nothing OrElse daTransactionFromSlot Then
			Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
			daTransactionFromSlot = True
		End If
	End sub 

#End Region
End class
