' Stand-in for the data-layer runtime's utilities (Deklarit.Utils): value comparisons for the
' concurrency checks, date trimming, row copies, statement modes and the runtime's own messages.

Imports System.Globalization

Namespace Deklarit.Utils

    Public NotInheritable Class StringUtil

        ''' <summary>A null original equals an empty or null current value; trailing blanks are ignored.</summary>
        Public Shared Function ObjectStringEquals(original As Object, current As String) As Boolean
            Return RTrim(If(TypeOf original Is String, CStr(original), "")) = RTrim(current)
        End Function

        Public Shared Function RTrim(value As String) As String
            Return If(value, "").TrimEnd(" "c)
        End Function

        Public Shared Function PadRight(value As String, length As Integer, pad As String) As String
            Return value.PadRight(length, pad(0))
        End Function

    End Class

    Public NotInheritable Class DateTimeUtil

        ''' <summary>A null original equals the empty date that a null column reads as.</summary>
        Public Shared Function ObjectDateEquals(original As Object, current As Date) As Boolean
            Return If(TypeOf original Is Date, CDate(original).Date, Nothing) = current.Date
        End Function

        Public Shared Function ObjectDateTimeEquals(original As Object, current As Date) As Boolean
            Return If(TypeOf original Is Date, ResetMilliseconds(CDate(original)), Nothing) = ResetMilliseconds(current)
        End Function

        Public Shared Function ResetTime(value As Date) As Date
            Return value.Date
        End Function

        Public Shared Function ResetTimeObject(value As Object) As Object
            Return If(TypeOf value Is Date, CDate(value).Date, value)
        End Function

        Public Shared Function ResetMillisecondsObject(value As Object) As Object
            Return If(TypeOf value Is Date, ResetMilliseconds(CDate(value)), value)
        End Function

        Private Shared Function ResetMilliseconds(value As Date) As Date
            Return value.AddTicks(-(value.Ticks Mod TimeSpan.TicksPerSecond))
        End Function

    End Class

    Public NotInheritable Class DataSetUtil

        ''' <summary>A detached copy, made by the row's own typed table, holding the row's original values.</summary>
        Public Shared Function CloneOriginalDataRow(row As DataRow) As DataRow
            Dim copy = row.Table.NewRow()
            For Each column As DataColumn In row.Table.Columns
                copy(column) = row(column, DataRowVersion.Original)
            Next
            Return copy
        End Function

    End Class

    Public NotInheritable Class Mode

        Public Shared Function FromRowState(state As DataRowState) As StatementType
            Select Case state
                Case DataRowState.Added : Return StatementType.Insert
                Case DataRowState.Deleted : Return StatementType.Delete
                Case DataRowState.Modified : Return StatementType.Update
            End Select
            Return StatementType.Select
        End Function

    End Class

    ''' <summary>The runtime's own messages; {0} is the table the caller names.</summary>
    Public Class ResourceManager
        Inherits System.Resources.ResourceManager

        Public Shared ReadOnly Property Instance As New ResourceManager

        Public Overrides Function GetString(name As String, culture As CultureInfo) As String
            Select Case name
                Case "inex" : Return "No matching {0} record was found."
                Case "waschg" : Return "The {0} record was changed or deleted by another user."
                Case "lock" : Return "The {0} record is locked by another user."
                Case "del" : Return "The record cannot be deleted while {0} records refer to it."
                Case "nulldset" : Return "No dataset was given."
                Case "refinterror" : Return "A referenced record does not exist."
            End Select
            Return Nothing
        End Function

    End Class

End Namespace
