Option Strict Off
Option Explicit On

Imports System
Imports System.Collections
Imports System.Data
Imports System.Data.SqlClient
Imports System.Threading
Imports Deklarit.Data
Imports System.Security.Cryptography

''' <summary>
''' A forward-only reader over the same query as the adapter. The caller must call Close or Dispose
''' to release the reader, the connection and the data store.
''' </summary>
Public Class sAssetTypeStringReturnDataReader
    Implements IDisposable


#Region " Class Member Declarations "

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


    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection
    Private cmeaAssetTypeSelect3 As ReadWriteCommand
    Private eaAssetTypeSelect3 As IDataReader

#End Region

#Region " Method Declarations "


    ''' <summary>
    ''' Data Reader constructor.
    ''' </summary>
    ''' <remarks>Instantiates the Order fields and resolves
    ''' the order strings for reverse and normal order</remarks>
    Sub New()

        MyBase.New()

        Init_order_Eaassettype()

        orderString = GetOrderString(Me.Order, True)
        reverseOrderString = GetOrderString(Me.Order, False)

    End Sub


    ''' <summary>
    ''' Method used to initialise the Data Reader
    ''' </summary>
    ''' <remarks>Data Reader must be initialised before used.</remarks>
    Private Sub init_reader()

        Initialize()

        orderString = GetOrderString(Me.Order, True)
        reverseOrderString = GetOrderString(Me.Order, False)

        ' A new data store is created for every Open, and Cleanup disposes it again on Dispose.
        dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", NordaRex.Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

        m_Disposed = False
        m_Closed = True


    End Sub

    ''' <summary>
    ''' Returns the current transaction.
    ''' </summary>
    ''' <value>Set/Get the current transaction</value>
    Public Property Transaction() As IDbTransaction
        Set(ByVal Value As IDbTransaction)

            daCurrentTransaction = Value
            daTransactionFromSlot = False
        End Set
        Get
            Return daCurrentTransaction
        End Get
    End Property


    ''' <summary>
    ''' Opens a data reader over the asset types matching the given asset type id.
    ''' </summary>
    ''' <returns> IDataReader object.</returns>
    Public Function Open(ByVal intAssetTypeID As Integer) As IDataReader

        ' Resets state and rebuilds the order strings, so Order and Filter set before Open apply
        ' to this query.
        Me.Dispose()
        init_reader()

        m_Closed = False


        ' Obtain a ReadWriteConnection.
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)



        ' As in the adapter, filterString comes directly before the id condition and must be empty
        ' or end with its own connector.
        m_WhereString = " WHERE " & filterString & "  TM1.[AssetTypeID] = @intAssetTypeID"
        scmdbuf = "SELECT TM1.[AssetTypeID], TM1.[AssetTypeDescription], TM1.[AssetTypeModel], T2.[AssetCategoryDescription], TM1.[AssetManufacturerID], TM1.[AssetCategoryID] FROM ([eaAssetType] TM1 INNER JOIN [eaAssetCategory] T2 ON T2.[AssetCategoryID] = TM1.[AssetCategoryID])" & m_WhereString & " " & orderString & "  "

        cmeaAssetTypeSelect3 = connDefault.GetCommand(scmdbuf, False)

        If cmeaAssetTypeSelect3.IDbCommand.Parameters.Count = 0 Then
            cmeaAssetTypeSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@intAssetTypeID", DbType.Int32))
        End If

        cmeaAssetTypeSelect3.SetParameter(0, intAssetTypeID)
        cmeaAssetTypeSelect3.ErrorMask = cmeaAssetTypeSelect3.ErrorMask Or ErrorMask.Fatal

        ' Outside a transaction the configured behavior is used. Inside one,
        ' CommandBehavior.Default leaves the transaction's connection open when the reader closes.
        eaAssetTypeSelect3 = cmeaAssetTypeSelect3.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))


        Open = eaAssetTypeSelect3

    End Function

    ''' <summary>
    ''' Disposes all the resources used by the DataReader
    ''' </summary>
    ''' <remarks>All connections closed</remarks>
    Public Sub Dispose() Implements System.IDisposable.Dispose
        ' The flag is set before anything is closed, so repeated Close or Dispose calls, or a
        ' retry after a failure, do nothing.
        If Not m_Disposed Then
            m_Disposed = True

            ' The nested Finally blocks close the connection and run Cleanup even when closing the
            ' reader throws.
            Try
                If eaAssetTypeSelect3 IsNot Nothing Then eaAssetTypeSelect3.Close()
            Finally
                'V2.0.9 protect the System.IDisposable.Dispose
                Try
                    If connDefault IsNot Nothing Then connDefault.Close()
                Finally
                    Cleanup()
                End Try
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Closes all the Connections associated with the DataReader
    ''' </summary>
    Public Sub Close()

        ' Close and Dispose are the same operation.
        Me.Dispose()

    End Sub


    ''' <summary>
    '''     OrderArray property used to set the Order for the rows to be fetched 
    ''' </summary>
    Public Property Order() As ArrayList
        Set(ByVal Value As ArrayList)

            orderArray = Value

        End Set
        Get

            Return orderArray

        End Get
    End Property

    
    ''' <summary>
    ''' Same clause builder as the adapter. An attribute whose flag differs from AscendingOrder gets
    ''' " DESC", and an empty list gives "".
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String

        Dim orderAttribute As sAssetTypeStringReturnDataReader.OrderAttribute
        Dim strReturn As String = ""
        Dim strFieldSep As String = ""

        If ListOrder.Count > 0 Then
            strFieldSep = " ORDER BY "
        End If

        For Each orderAttribute In ListOrder
            If orderAttribute.OrderAttributeAscending = AscendingOrder Then
                strReturn = strReturn & strFieldSep & " " & orderAttribute.OrderAttributeString
            Else
                strReturn = strReturn & strFieldSep & " " & orderAttribute.OrderAttributeString & " DESC"
            End If

            strFieldSep = ", "
        Next

        Return strReturn
    End Function

    ''' <summary>
    ''' FilterCriteria property used to set the filter for the rows to be fetched
    ''' </summary>
    Public Property Filter() As String
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value

            filterString = QueryHelper.AddFilterString(filterCondition)

        End Set
    End Property

    Private Sub Init_order_Eaassettype()

        Order = New ArrayList
        ' The default order is ascending AssetTypeID.
        Order.Add(New sAssetTypeStringReturnDataReader.OrderAttribute(sAssetTypeStringReturnDataReader.Attribute.AssetTypeID, True))

    End Sub

    Public Shared Function GetAttributeName(ByVal attribute As sAssetTypeStringReturnDataReader.Attribute) As String
        Return attributeNames(attribute)
    End Function


    ''' <summary>
    ''' Method that contains the logic to Dispose all the resources used by the datastores and query classes.
    ''' </summary>
    ''' <remarks>Releases all the resources held by the query class and datastores.
    ''' Connections are also closed and the objects disposed.</remarks>
    Protected Sub Cleanup()
        If dsDefault IsNot Nothing Then dsDefault.Dispose()
    End Sub


    ''' <summary>
    ''' Method that resets values for each Query
    ''' </summary>
    Private Sub Initialize()

        m_Disposed = False
        m_Closed = False


        scmdbuf = ""
        m_WhereString = ""

        ' The thread slot is used only when no transaction was assigned to this reader.
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            Transaction = Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
            daTransactionFromSlot = True
        End If

    End Sub


#End Region


#Region " Attribute Names and Enum "

    ''' <summary>
    ''' Represents and indicates the attribute names that the user could use to manipulate the query criteria (Filters and Order)
    ''' </summary>
    Public Enum Attribute
        AssetTypeID
        AssetTypeDescription
        AssetTypeModel
        AssetCategoryDescription
        AssetManufacturerID
    End Enum

    ''' <summary>
    ''' Represents the name of each of the fields of the query.
    ''' </summary>
    Private Shared attributeNames() As String = { _
              "TM1.[AssetTypeID]", _
              "TM1.[AssetTypeDescription]", _
              "TM1.[AssetTypeModel]", _
              "T2.[AssetCategoryDescription]", _
              "TM1.[AssetManufacturerID]" _
              }


    Public Class OrderAttribute

        ''' <summary>
        ''' Attribute Name used to set the order
        ''' </summary>
        Public OrderAttributeName As Attribute

        ''' <summary>
        ''' Represents the order of that field, if it is ascending (True) or descending (False)
        ''' </summary>
        Public OrderAttributeAscending As Boolean

        ''' <summary>
        ''' A complete string that represents the Order. It contains TableName and FieldName
        ''' </summary>
        ''' <example>"TM1.[AssetTypeID]"</example>
        Public OrderAttributeString As String

        ''' <summary>
        ''' Sets all the attributes (OrderAttributeName, and OrderAttributeAscending) according to the parameters.
        ''' It also sets OrderAttributeString pertaining how to sort.
        ''' </summary>
        ''' <param name="orderAttributeName">Attribute to be compared</param>
        ''' <param name="orderAttributeAscending">Tells if the order of this parameter is ascending or not</param>
        Public Sub New(ByVal orderAttributeName As Attribute, _
            ByVal orderAttributeAscending As Boolean)

            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending

            Me.OrderAttributeString = sAssetTypeStringReturnDataReader.attributeNames(Me.OrderAttributeName)

        End Sub


        Public Sub New(ByVal orderAttributeName As Attribute)

            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True   'always initialize as ascending order.

            Me.OrderAttributeString = sAssetTypeStringReturnDataReader.attributeNames(Me.OrderAttributeName)

        End Sub

    End Class

#End Region

End Class
