Imports System
Imports System.Collections
Imports System.Data.Common
Imports Deklarit.Data
Imports System.Data.SqlClient
Imports System.Resources
Imports System.Threading

Partial Public Class vwDepartmentByNameDataReader
    
    ''' <summary>
    ''' Open gets its connection from this store, and Cleanup disposes the store as the last step of
    ''' Dispose.
    ''' </summary>
    Dim dsDefault As DataStore
              
    ''' <summary>
    ''' Dispose closes the reader before this connection, so the reader is never left open over a
    ''' closed connection.
    ''' </summary>
    Private connDefault As ReadWriteConnection
    Private cmxDepartmentSelect3 As ReadWriteCommand
    Private xDepartmentSelect3 As IDataReader
	

    ''' <summary>
    ''' Each call starts from fresh state, including m_Disposed, so the object can be opened again
    ''' after Dispose.
    ''' </summary>
    Public Function Open( strName As String) As IDataReader
        init_reader()
        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        
        ' The filter text goes in front of the name condition, as in the adapter.
        m_WhereString = " WHERE " & filterString & " " & " TM1.[DepartmentName] = @strName" 
        ' The WHERE and ORDER BY text come from filterString and orderString, so Filter and any
        ' ordering must be set before Open to take effect.
        scmdbuf = "SELECT TM1.[DepartmentID], TM1.[DepartmentName] FROM [xDepartment] TM1" & m_WhereString & " " & orderString & "  " 
        
        cmxDepartmentSelect3 = connDefault.GetCommand(scmdbuf, False)
        
        ' The parameter is added only when the command has none, which keeps a single @strName
        ' parameter if the command already carries one.
        If cmxDepartmentSelect3.IDbCommand.Parameters.Count = 0 Then
            cmxDepartmentSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strName", DbType.String, 50))

        End If

        ' Index 0 is the @strName parameter added above, the only parameter in this query.
        cmxDepartmentSelect3.SetParameter(0, strName)
        
        ' The Or keeps whatever error-mask bits the command already had and adds merge-fetch
        ' errors.
        cmxDepartmentSelect3.ErrorMask = cmxDepartmentSelect3.ErrorMask Or ErrorMask.DBMS_MERGE_FETCH_ERRORS  
        ' Configuration.ReaderCommandBehavior is used only outside a transaction. Inside a
        ' transaction the default behavior is used.
        xDepartmentSelect3 = cmxDepartmentSelect3.ExecuteReader(IIf (daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        ' The caller owns the returned reader and must call Close or Dispose to release the
        ' connection and the store.
        Open = xDepartmentSelect3
    End Function

    ''' <summary>
    ''' m_Disposed is set first, so repeated calls do nothing. The nested Finally blocks still close
    ''' the connection and dispose the store if closing the reader throws.
    ''' </summary>
    Public Sub Dispose() Implements System.IDisposable.Dispose
        If Not m_Disposed Then
            m_Disposed = True
            Try 
                If xDepartmentSelect3 IsNot Nothing Then xDepartmentSelect3.Close()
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
            Order = orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property	

    ''' <summary>
    ''' Example: one OrderAttribute(DepartmentID) with AscendingOrder True gives " ORDER BY
    ''' TM1.[DepartmentID]", and with AscendingOrder False it adds " DESC". DESC is added whenever
    ''' an attribute's flag differs from AscendingOrder. An empty list leaves the result Nothing.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As string
        Dim strOrderAttributename As String
        Dim oa As vwDepartmentByNameDataReader.OrderAttribute
        Dim firstSep as String = " ORDER BY "
        If ListOrder.Count > 0 Then
          For Each oa In ListOrder
            If (oa.OrderAttributeAscending = AscendingOrder) Then
               strOrderAttributeName &= firstSep & " " & oa.OrderAttributeString
            Else
               strOrderAttributeName &= firstSep & " " & oa.OrderAttributeString & " DESC"
            End If   
            ' Every attribute after the first is joined with a comma instead of ORDER BY.
            firstSep = ", " 
          next       
          GetOrderString = strOrderAttributeName               
        End If
    End Function
    
    Public Property Filter() As String
        Get
            Filter = filterCondition
        End Get
        
        Set(ByVal value As String)
            filterCondition = value
            ' The raw condition is kept for the getter, while the derived filterString is what
            ' Open puts in the WHERE clause.
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property
		
	Private Sub Init_order_Xdepartment()		
		' The ordering is reset to an empty list, which GetOrderString turns into Nothing.
		Order = New ArrayList
    End Sub
		
	Public Enum Attribute
		DepartmentID
    End Enum

    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As string 
        ' The enum value is used directly as the array index, so DepartmentID maps to element 0.
        Return attributeNames(attribute)
    End Function

	''' <summary>
	''' The element order must match the Attribute enum, because GetAttributeName and OrderAttribute
	''' index this array by enum value.
	''' </summary>
	Private Shared attributeNames () as String = {"TM1.[DepartmentID]"}
        
    
    Protected Sub Cleanup()
    	If dsDefault IsNot Nothing Then dsDefault.Dispose()
    End Sub
    
    Public Class OrderAttribute

        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As string

        ''' <summary>
        ''' The column text is looked up once here, so GetOrderString reads OrderAttributeString
        ''' without another lookup.
        ''' </summary>
        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub

        ''' <summary>
        ''' With no direction given, the attribute's flag is True. It sorts ascending only when
        ''' GetOrderString is called with AscendingOrder True.
        ''' </summary>
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub
    End Class
    
    
    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""
        m_WhereString = ""
        ' An explicitly set Transaction takes precedence over the one held in the thread's named
        ' data slot.
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
            ' Marking the transaction as slot-sourced makes later calls read the slot again rather
            ' than keep this value as if it had been set explicitly.
            daTransactionFromSlot = True
        End If
    End Sub
    
End Class
