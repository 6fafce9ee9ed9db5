' Stand-in for the data-layer runtime's small helpers and its transaction interface (Deklarit.Data).

Namespace Deklarit.Data

    Public NotInheritable Class Helpers

        ''' <summary>True for added, modified and deleted rows.</summary>
        Public Shared Function IsRowChanged(row As DataRow) As Boolean
            Return (row.RowState And (DataRowState.Added Or DataRowState.Modified Or DataRowState.Deleted)) <> 0
        End Function

    End Class

    Public NotInheritable Class QueryHelper

        ''' <summary>"" or the condition followed by AND, to stand before fixed conditions.</summary>
        Public Shared Function AddFilterString(condition As String) As String
            Return If(String.IsNullOrWhiteSpace(condition), "", "(" & condition & ") AND ")
        End Function

        ''' <summary>"" or a complete WHERE clause.</summary>
        Public Shared Function GetFilterString(condition As String) As String
            Return If(String.IsNullOrWhiteSpace(condition), "", " WHERE (" & condition & ")")
        End Function

    End Class

    Public Interface IDeklaritTransaction
        Sub Commit()
        Sub Rollback()
    End Interface

End Namespace
