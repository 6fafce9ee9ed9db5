' Opens a forward-only reader over CountryID and CountryName of the [xCountries] rows whose
' CountryName equals a given name, with optional Filter and Order. Open disposes any earlier run,
' builds a new DataStore through init_reader, runs the query and returns the live IDataReader. The
' caller reads from it and then calls Close or Dispose. Dispose closes the reader, then the
' connection, then the DataStore, each step in a Finally so the later ones still run.
Imports System.Data.Common
Imports System.Threading
Imports Deklarit.Utils
Imports NordaRex.Configuration
Imports Deklarit.Data

Public Class vwCountryByNameDataReader
    Implements System.IDisposable

    '## DATA DECLARATIONS:
    Private daCurrentTransaction As System.Data.IDbTransaction
    Private daTransactionFromSlot As Boolean


    Private filterCondition As String

    Private filterString As String
    Private filterStringCond As String

  '##  DECLARACIÓN DE VARIABLES

      Private orderString As String
      Private reverseOrderString As String


    '## VARIABLES DECLARATIONS: 
    Private orderArray As ArrayList
    Private scmdbuf As String
    Private m_WhereString As String

    Private m_Disposed As Boolean
    Private m_Closed As Boolean

 
    '## DATASTORE AND VARIABLE FOR READERS
    Private dsDefault As DataStore

    Private connDefault As ReadWriteConnection

    Private cmxCountriesSelect3 As ReadWriteCommand
    Private xCountriesSelect3 As IDataReader

    '### ATTRIBUTES ARRAY: Contains actual attributes of the table
    Private Shared attributeNames() As String = {"TM1.[CountryID]"}

    ''' <summary>
    ''' No DataStore is created here; each Open builds its own.
    ''' </summary>
    Public Sub New()

        Init_order_Xcountries()

        orderString = vwCountryByNameDataReader.GetOrderString(Order, True)
        reverseOrderString = vwCountryByNameDataReader.GetOrderString(Order, False)

    End Sub

    ''' <summary>
    ''' Initialize resolves the transaction first. The ORDER BY text is then rebuilt from the
    ''' current Order, and a new DataStore replaces the one the previous Dispose released.
    ''' </summary>
    Private Sub init_reader()

        Me.Initialize()
        orderString = vwCountryByNameDataReader.GetOrderString(Order, True)
        reverseOrderString = vwCountryByNameDataReader.GetOrderString(Order, False)
        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
        m_Closed = True
    End Sub

    Public Property Transaction() As System.Data.IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As System.Data.IDbTransaction)
            daCurrentTransaction = Value
            daTransactionFromSlot = False
        End Set
    End Property

    ''' <summary>
    ''' On a new instance m_Disposed is False, so Dispose runs here first; its Nothing checks skip
    ''' each step while nothing is open.
    ''' </summary>
    Public Function Open(ByVal strName As String) As IDataReader

        If Not m_Disposed Then
            Dispose()
        End If
        ' Clearing these fields means a later Dispose cannot close the previous run's reader or
        ' connection a second time.
        xCountriesSelect3 = Nothing
        connDefault = Nothing
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        m_WhereString = " WHERE " & filterString & "  TM1.[CountryName] = @strName"


        ' No paging here; rows come back in orderString order, or unordered when Order is empty.
        scmdbuf = "SELECT TM1.[CountryID], TM1.[CountryName] FROM [xCountries] TM1" & m_WhereString & " " & orderString & "  "

        cmxCountriesSelect3 = connDefault.GetCommand(scmdbuf, False)
        If (cmxCountriesSelect3.IDbCommand.Parameters.Count = 0) Then
            cmxCountriesSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strName", DbType.String, 50))
        End If
        cmxCountriesSelect3.SetParameter(0, strName)
        cmxCountriesSelect3.ErrorMask = cmxCountriesSelect3.ErrorMask Or ErrorMask.ReturnSecondSelectOnError
        ' With no transaction the command behavior comes from Configuration.ReaderCommandBehavior;
        ' inside a transaction it is Default. IIf returns Object, so the result is cast back.
        xCountriesSelect3 = cmxCountriesSelect3.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), System.Data.CommandBehavior))

        ' The reader is also kept in a field, so Close or Dispose can close it along with the
        ' connection.
        Return xCountriesSelect3

    End Function


    ''' <summary>
    ''' m_Disposed is set first, so a repeated call does nothing; the nested Finally blocks close
    ''' the connection and run Cleanup even if closing the reader throws.
    ''' </summary>
    Public Sub Dispose() Implements System.IDisposable.Dispose
        If Not m_Disposed Then
            m_Disposed = True
            Try
                If xCountriesSelect3 IsNot Nothing Then
                    xCountriesSelect3.Close()
                End If
            Finally
                Try
                    If connDefault IsNot Nothing Then
                        connDefault.Close()
                    End If
                Finally
                    Me.Cleanup()
                End Try
            End Try
        End If
    End Sub


    Public Sub Close()
        Dispose()
    End Sub

    Public Class OrderAttribute

        '## Atributo a ordenar
        Public OrderAttributeName As Attribute

        '## Asc = true / Desc = false
        Public OrderAttributeAscending As Boolean

        '## Cadena identificativa
        Public OrderAttributeString As String

        '## Constructor(a,b): New orderBy (Atributo a ordenar, ascendente|descendente)
        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub

        '## Constructor(a): New orderBy attribute ascending (Atributo a ordenar, ascendent)
        '## Ascending order by default
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub
    End Class

    Public Property Order() As ArrayList
        Get
            Return Me.orderArray
        End Get
        Set(ByVal Value As ArrayList)
            Me.orderArray = Value
        End Set
    End Property

    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim resultString As String = ""
        Dim orderAttr As OrderAttribute
        Dim attr_name As String = ""

        If ListOrder.Count > 0 Then
            attr_name = " ORDER BY "
        End If

        For Each orderAttr In ListOrder
            If orderAttr.OrderAttributeAscending = AscendingOrder Then
                resultString = resultString & attr_name & " " & orderAttr.OrderAttributeString
                attr_name = ", "
            Else
                resultString = resultString & attr_name & " " & orderAttr.OrderAttributeString & " DESC"
                attr_name = ", "
            End If
        Next

        Return (resultString)
    End Function

    Public Property Filter() As String
        Get
            Return Me.filterCondition
        End Get
        Set(ByVal Value As String)
            Me.filterCondition = Value
            Me.filterString = QueryHelper.AddFilterString(Me.filterCondition)
        End Set
    End Property

    Private Sub Init_order_Xcountries()
        Me.Order = New ArrayList
    End Sub

    Public Enum Attribute As Integer
        CountryID
    End Enum


    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(attribute)
    End Function

    ''' <summary>
    ''' dsDefault is Nothing when Dispose runs before the first init_reader, hence the check.
    ''' </summary>
    Protected Sub Cleanup()
        ' #### : clean up DataStores
        If dsDefault IsNot Nothing Then
            dsDefault.Dispose()
        End If

        '### End of clean up
    End Sub

    ''' <summary>
    ''' Resets the per-call fields and resolves the transaction.
    ''' </summary>
    Private Sub Initialize()
        ' ### INITIALIZE

        m_Disposed = False
        m_Closed = False
        scmdbuf = ""
        m_WhereString = ""

        ' A slot-sourced transaction is read from the slot again on each Open; one set through
        ' Transaction is kept.
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            ' With no transaction set, the one in the thread's named slot is used.
            Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
            daTransactionFromSlot = True
        End If

        ' ### End INITIALIZE
    End Sub

End Class
