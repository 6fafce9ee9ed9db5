' Runs a query on the xStates table for rows whose StateName equals a given name and hands the
' caller a live IDataReader over StateID and StateName. Each Open call rebuilds its state through
' init_reader, which releases any earlier reader, connection and data store, picks up the
' transaction and the current Filter and Order settings, and creates a fresh data store before the
' command runs. Filter and Order must therefore be set before Open to affect that query. The
' caller reads the returned reader and then calls Close or Dispose, which closes the reader, then
' the connection, then the data store.
Option Strict Off
Option Explicit On

Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Threading
Imports System.Resources

Public Class vwStateByNameDataReader

    Implements IDisposable

#Region "Code to initialize and iterate the Query"

' declaration of Transaction property
Private daCurrentTransaction As IDbTransaction
''' <summary>
''' True when the transaction came from the thread's named slot rather than the Transaction setter,
''' so Initialize reloads it from the slot on each Open.
''' </summary>
Private daTransactionFromSlot As Boolean


    ''' <summary>
    ''' Word version of the condition string.
    ''' </summary>
    Private filterCondition As String
    ''' <summary>
    ''' String version of the condition
    ''' </summary>
    Private filterString As String
    Private filterStringCond As String

    Private orderString As String
    Private reverseOrderString As String

    ''' <summary>
    ''' Holds OrderAttribute entries that GetOrderString turns into the ORDER BY text used by Open.
    ''' </summary>
    Private orderArray As ArrayList



    Private scmdbuf As String


    Dim m_WhereString As String
    ''' <summary>
    ''' Guards Dispose so that a second call does nothing.
    ''' </summary>
    Dim m_Disposed As Boolean
    Dim m_Closed As Boolean

    Private dsDefault As Deklarit.Data.DataStore
    Private connDefault As Deklarit.Data.ReadWriteConnection

#Region "Declaration of each command's data objects"

    ''' <summary>
''' Declaration of read write commands for xStatesSelect3
''' </summary>
    Private cmxStatesSelect3 As Deklarit.Data.ReadWriteCommand

    Private xStatesSelect3 As IDataReader


#End Region

#Region "Constructor"

    Public Sub New()
        MyBase.New()
            ' Starts with an empty Order list, so GetOrderString returns an empty string and
            ' Open's query has no ORDER BY until entries are added.
            Init_order_Xstates()
    
            orderString = GetOrderString(Order, true)
            reverseOrderString = GetOrderString(Order, false)
    End Sub

#End Region


Private Sub init_reader()
    ' Releases the reader, connection and data store left by an earlier Open; if Close already
    ' ran, m_Disposed is set and this call does nothing.
    If dsDefault IsNot Nothing Then Dispose()

    ' initialize the data readers
    Initialize()

            ' Recomputed on every Open so that Order changes made after construction take effect.
            orderString = GetOrderString(Order, true)
            reverseOrderString = GetOrderString(Order, false)

    dsDefault = new Deklarit.Data.DataStore(new Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString(), DeklaritTransaction.TransactionSlotName)

    m_Disposed = False
    ' Stays closed until Open sets it back to False once the data store exists.
    m_Closed = True

End Sub


        Public Property Transaction() As IDbTransaction
            Get
                Return daCurrentTransaction
            End Get
            Set(ByVal Value As IDbTransaction)
                daCurrentTransaction = Value
                ' A transaction set here is kept by Initialize instead of being replaced from the
                ' thread slot.
                daTransactionFromSlot = False
            End Set
        End Property

#Region "Interface to be implemented - Open method"
       
                  Public Function Open(ByVal strName as String) As IDataReader
         
        init_reader()
        m_Closed = False
    
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)


    ' generate the SQL statement that was modified when being dumped from
    ' the object model

        m_WhereString = " WHERE " & filterString & "  TM1.[StateName] = @strName"
    ' The Filter text sits between WHERE and the name test; if Filter was never set, filterString
    ' is Nothing and concatenates as empty, giving "... FROM [xStates] TM1 WHERE   TM1.[StateName]
    ' = @strName" with no ORDER BY when Order is empty.
    scmdbuf = "SELECT TM1.[StateID], TM1.[StateName] FROM [xStates] TM1" & m_WhereString &   " " & orderString & "  "

        cmxStatesSelect3 = connDefault.GetCommand(scmdbuf, false)


        ' The parameter is added only when the command has none, so @strName is never added twice;
        ' SetParameter then fills index 0.
        If (cmxStatesSelect3.IDbCommand.Parameters.Count = 0) Then
            cmxStatesSelect3.IDbCommand.Parameters.Add ( dsDefault.GetDbParameter("@strName", DbType.String, 50 ) )
        End If
        cmxStatesSelect3.SetParameter(0, strName)
    cmxStatesSelect3.ErrorMask = (cmxStatesSelect3.ErrorMask Or Deklarit.Data.ErrorMask.UnexpectedEndOfData)

        ' Outside a transaction the configured reader behavior is used, inside one
        ' CommandBehavior.Default.
        xStatesSelect3 = cmxStatesSelect3.ExecuteReader(IIf(daCurrentTransaction Is Nothing,Configuration.ReaderCommandBehavior(), CommandBehavior.Default))
        ' The reader stays open on the connection until the caller calls Close or Dispose on this
        ' object.
        Return xStatesSelect3

    End Function

#End Region

#Region "Closing the reader"

    Public Sub Dispose() Implements IDisposable.Dispose

        If Not m_Disposed Then
            m_Disposed = True
            ' The nested Try/Finally blocks make the connection close and Cleanup run even when
            ' closing the reader throws.
            Try
                If xStatesSelect3 IsNot Nothing Then xStatesSelect3.Close()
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

#End Region


    ''' <summary>
    ''' Builds the ORDER BY clause from the Order list
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, _
                                          ByVal AscendingOrder As Boolean) As String
        Dim attOrder As OrderAttribute
        Dim sOrder As String = ""
        Dim sSep As String = ""

        If (ListOrder.Count > 0) Then
            sSep = " ORDER BY "
        End If

        For Each attOrder In ListOrder
            ' Example: with Order holding OrderAttribute(StateID, False), AscendingOrder True
            ' gives " ORDER BY  TM1.[StateID] DESC" and False gives " ORDER BY  TM1.[StateID]", so
            ' the second argument flips every entry's direction; an empty list gives "".
            If (attOrder.OrderAttributeAscending = AscendingOrder) Then
                sOrder = sOrder & sSep & " " & attOrder.OrderAttributeString
            Else
                sOrder = sOrder & sSep & " " & attOrder.OrderAttributeString & " DESC"
            End If
            sSep = ", "
        Next

        Return sOrder
    End Function


        ''' <summary>
        ''' Filter property sets up the String version of the Condition,
        ''' from the Deklarit Namespace Data QueryHelper function AddFilterString()
        ''' </summary>
        Public Property Filter() As String
        Get
            Return filterCondition
        End Get
        Set (Byval Value As String)
          filterCondition = Value
            ' Open reads filterString, not filterCondition.
            filterString = Deklarit.Data.QueryHelper.AddFilterString(filterCondition)
        End Set
        End Property

    ''' <summary>
    ''' Init_order_Xstates Method
    ''' </summary>
    Private Sub Init_order_Xstates()
      Order = New ArrayList()                    
    End Sub


                    Public Enum Attribute
                StateID

End Enum
Public Shared Function GetAttributeName(ByVal attributeValue As vwStateByNameDataReader.Attribute) as String
    Return attributeNames(attributeValue)
End Function
''' <summary>
''' Indexed by Attribute values, so StateID (0) maps to "TM1.[StateID]"; each new enum member needs
''' an entry at the same position.
''' </summary>
Private Shared attributeNames() as String = { _
                            "TM1.[StateID]"
            }


    ''' <summary>
    ''' New Order Attribute Class
    ''' </summary>
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        ''' <summary>
        ''' OrderAttribute Constructor
        ''' </summary>
        ''' <param name="attributeName"></param>
        ''' <param name="ascending"></param>
        Public Sub New(ByVal attributeName As Attribute, ByVal ascending As Boolean)

            Me.OrderAttributeName = attributeName
            Me.OrderAttributeAscending = ascending
            ' The column text is fixed when the entry is built, from attributeNames.
            Me.OrderAttributeString = vwStateByNameDataReader.attributeNames(OrderAttributeName)
        End Sub

        ''' <summary>
        ''' OrderAttributeString Constructor
        ''' </summary>
        ''' <param name="attributeName"></param>
        Public Sub New(ByVal attributeName As Attribute)

            Me.OrderAttributeName = attributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = vwStateByNameDataReader.attributeNames(OrderAttributeName)
        End Sub

    End Class

    ''' <summary>
    ''' Order property ArrayList
    ''' </summary>
     Public  Property Order() As ArrayList
     Get
       Return orderArray
     End Get
     Set (Byval Value As ArrayList)
       orderArray = Value
     End Set
   End Property
   
Protected Sub Cleanup()
    ' Dispose can run before any Open has created a data store, so a missing one is skipped.
    If dsDefault IsNot Nothing Then dsDefault.Dispose()
End Sub

Private Sub Initialize()

    m_Disposed = False
    m_Closed = False
    scmdbuf = ""
    
    m_WhereString = ""


    ' Reloads from the slot when no transaction is set or the current one came from the slot.
    If Transaction Is Nothing OrElse daTransactionFromSlot Then
        Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
        daTransactionFromSlot = True
End If

End Sub

#End Region

End Class
