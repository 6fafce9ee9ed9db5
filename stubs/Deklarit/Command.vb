' Stand-in for the data-layer runtime's commands (Deklarit.Data): each command's T-SQL is
' translated once for SQLite (TSql below) and run inside its connection's current transaction.

Imports System.Text.RegularExpressions
Imports Microsoft.Data.Sqlite

Namespace Deklarit.Data

    ''' <summary>
    ''' The failures a caller checks itself through Locked, ForeignKeyError and DupKey instead of an
    ''' exception. Each name carries the bit of the flag its callers read back; the rest carry NotFound,
    ''' which changes nothing (an empty result never throws).
    ''' </summary>
    <Flags>
    Public Enum ErrorMask
        NotFound = 1 : ForeignKeyError = 2 : Lock = 4 : DupKey = 16
        CannotInsertRecord = 1 : ColumnIsNull = 1 : CommandNoLostCursorError = 1 : DataActionNoData = 1
        DataBaseErrorHandled = 1 : DataNotFound = 1 : DB = 1 : DBMS_MERGE_FETCH_ERRORS = 1 : DBNullIntoZero = 1
        DB_IGNORE_NO_DATA = 1 : DisabledDataNotFound = 1 : DkUntilFirstData = 1 : DoNotReportMissingRow = 1
        DuplicateRows = 1 : EM_NO_RECORD_FOUND = 1 : EnableErrorHandling = 1 : ErrIfNoRowFound = 1
        ExecuteReader = 1 : Fatal = 1 : FetchMask = 1 : FirstRowOnly = 1 : Ignore100 = 1 : IgnoreEmptyDataSet = 1
        IgnoreFetchNoRows = 1 : IgnoreMissingRow = 1 : IgnoreNoDataFound = 1 : IgnoreNoRecCountErr = 1
        IgnoreNoRecordFound = 1 : IgnoreNoRows = 1 : IgnoreNotEndOfData = 1 : IgnoreRecordAlreadyExists = 1
        IgnoreRowsAffected = 1 : InvalidInsert = 1 : InvalidRecord = 1 : KeyMissing = 1 : MapNoRowsToNull = 1
        MissingRecordMask = 1 : MoreThanOneRowAffected = 1 : NoDataError = 1 : NoDataException = 1
        NoDataFound = 1 : NoMoreRows = 1 : NoPrimaryKeyError = 1 : NoRecord = 1 : NoRecordFound = 1
        NoRecords = 1 : NoResultsAllowed = 1 : NoRowFound = 1 : NoRowsAffected = 1 : NoRowsReturned = 1
        NoSelectedRows = 1 : NoThrow = 1 : NotifyNoRowsFound = 1 : ReadOnlyCursor = 1 : RecordCountMismatch = 1
        RecordNotFound = 1 : RetrieveIdentity = 1 : ReturnAffectedRows = 1 : ReturnNullOnError = 1
        ReturnNullOnNoRowsAffected = 1 : Returns0OnDBNull = 1 : ReturnSecondSelectOnError = 1 : RowNotFound = 1
        SetNullIfError = 1 : SetNullOnError = 1 : SqlAllErrors = 1 : SqlExceptionMask = 1 : SqlIdentiyUpdate = 1
        ThrowException = 1 : UnexpectedEndOfData = 1 : zeroRowsAffected = 1
        CannotDeleteRecord = 2 : ChildViolation = 2 : ConstraintCheck = 2 : Dbms = 2 : errmskRecordIsInUse = 2
        FK = 2 : FKError = 2 : ForeignKey = 2 : ForeignKeys = 2 : ForeignKeyViolation = 2 : ForeingKey = 2
        FORK7Errors = 2 : GetErrors = 2 : HandleDeletedRecord = 2 : IgnoreForeignKeyError = 2 : IgnoreIntegrity = 2
        InvalidDelete = 2 : InvalidForeignKeyValue = 2 : MaskForeignKeyError = 2 : NoErrorOnDupKey = 2
        NOMINAL_DUPLICATE_KEY = 2 : NotNull = 2 : NoUpdate = 2 : NO_UPDATE_ROLLBACK = 2 : SilentForeignKey = 2
        IgnoreConcurrentModification = 4 : LockMessage = 4
        Dup = 16 : Duplicate = 16 : DuplicatedKey = 16 : DuplicateKey = 16 : DuplicateKeyError = 16
        DuplicateKeys = 16 : errmskDuplicateKey = 16 : ForeignKeyUpdateToNullValue = 16 : HandleDuplicatedKey = 16
        IgnoreDupKey = 16 : MaskDupKey = 16 : NM = 16 : NoErrorOnFKey = 16 : NOMINAL_AUTO_INCREMENT = 16
        NO_DELETE_CASCADE = 16 : PrimaryKey = 16 : RowCount = 16 : ReturnIdentity = 16 : SilentDupKey = 16
        UniqueKey = 16 : Violation = 16
    End Enum

    Public Class Command

        Protected ReadOnly Connection As Connection
        Protected ReadOnly Cmd As IDbCommand
        Protected ReadOnly Hinted As Boolean

        Friend Sub New(connection As Connection, sql As String)
            Me.Connection = connection
            ' The WITH (NOLOCK) or WITH (UPDLOCK) hint is stripped before SQLite sees the text,
            ' but it still makes a busy or locked database set Locked even when the ErrorMask
            ' lacks the Lock bit.
            Hinted = TSql.Hint.IsMatch(sql)
            Cmd = connection.Db.CreateCommand()
            Cmd.CommandText = TSql.ToSqlite(sql)
        End Sub

        Public ReadOnly Property IDbCommand As System.Data.IDbCommand
            Get
                Return Cmd
            End Get
        End Property

        ''' <summary>Fills the parameters by position, in the order they were added.</summary>
        Public Sub SetParameter(index As Integer, value As Object)
            CType(Cmd.Parameters(index), IDataParameter).Value = If(value, DBNull.Value)
        End Sub

        Public Property ErrorMask As ErrorMask
        Public Property HasMoreRows As Boolean
        Public Property Locked As Boolean

    End Class

    Public Class ReadWriteCommand
        Inherits Command

        Friend Sub New(connection As Connection, sql As String)
            MyBase.New(connection, sql)
        End Sub

        Public Property DupKey As Boolean
        Public Property ForeignKeyError As Boolean

        Public Sub SetParameterDateObject(index As Integer, value As Object)
            SetParameter(index, value)
        End Sub

        Public Sub SetParameterDateTimeObject(index As Integer, value As Object)
            SetParameter(index, value)
        End Sub

        ''' <summary>Runs the query and leaves the reader on its first row; HasMoreRows tells whether there is one.</summary>
        Public Function FetchData() As IDataReader
            Dim reader = Run(Function() Cmd.ExecuteReader(), New DataTable().CreateDataReader())
            HasMoreRows = reader.Read()
            Return reader
        End Function

        Public Function ExecuteReader(behavior As CommandBehavior) As IDataReader
            Return Run(Function() Cmd.ExecuteReader(behavior), New DataTable().CreateDataReader())
        End Function

        ''' <summary>Returns the number of rows affected.</summary>
        Public Function ExecuteStmt() As Integer
            Return Run(Function() Cmd.ExecuteNonQuery(), 0)
        End Function

        ''' <summary>A failure whose bit the ErrorMask carries sets its flag and gives failed; others throw.</summary>
        Private Function Run(Of T)(action As Func(Of T), failed As T) As T
            Locked = False : DupKey = False : ForeignKeyError = False
            Cmd.Transaction = Connection.Current()
            Try
                Return action()
            Catch ex As SqliteException When Flagged(ex)
                Return failed
            End Try
        End Function

        Private Function Flagged(ex As SqliteException) As Boolean
            Dim mask = ErrorMask
            Select Case ex.SqliteExtendedErrorCode
                ' In SQLite's extended codes, 787 is a foreign-key constraint failure, 1555 a
                ' primary-key failure and 2067 a unique-constraint failure.
                Case 787 : ForeignKeyError = mask.HasFlag(ErrorMask.ForeignKeyError)
                Case 1555, 2067 : DupKey = mask.HasFlag(ErrorMask.DupKey)
            End Select
            ' In SQLite's primary codes, 5 is SQLITE_BUSY and 6 is SQLITE_LOCKED.
            If ex.SqliteErrorCode = 5 OrElse ex.SqliteErrorCode = 6 Then Locked = mask.HasFlag(ErrorMask.Lock) OrElse Hinted
            Return Locked OrElse DupKey OrElse ForeignKeyError
        End Function

    End Class

    ''' <summary>The one place where T-SQL is rewritten for SQLite.</summary>
    Friend NotInheritable Class TSql

        Friend Shared ReadOnly Hint As New Regex("\bWITH\s*\(\s*(?:NOLOCK|UPDLOCK)\s*\)", RegexOptions.IgnoreCase)
        Private Shared ReadOnly Top As New Regex("\bSELECT\s+TOP\s*(\(\s*[^)]*\)|@\w+|\d+)\s*", RegexOptions.IgnoreCase)

        Friend Shared Function ToSqlite(sql As String) As String
            sql = Hint.Replace(sql, " ")
            sql = Regex.Replace(sql, "\bSCOPE_IDENTITY\s*\(\s*\)", "last_insert_rowid()", RegexOptions.IgnoreCase)
            ' Only a plus sign next to a quoted literal becomes the SQLite concatenation operator:
            ' 'a' + Name becomes 'a' || Name, while a plus sign between two columns stays
            ' addition.
            sql = Regex.Replace(sql, "(?<='\s*)\+|\+(?=\s*')", "||")
            sql = Regex.Replace(sql, "\bPERSISTED\b", "STORED", RegexOptions.IgnoreCase)
            ' The column becomes SQLite's rowid alias, so last_insert_rowid() returns its new
            ' value; the IDENTITY seed and step are dropped.
            sql = Regex.Replace(sql, "\b(?:bigint|int)\s+IDENTITY\s*\(\s*\d+\s*,\s*\d+\s*\)(?:\s+NOT\s+NULL)?\s+PRIMARY\s+KEY", "INTEGER PRIMARY KEY", RegexOptions.IgnoreCase)
            Dim m = Top.Match(sql)
            Do While m.Success
                Dim i = EndOfSelect(sql, m.Index + m.Length)
                ' For example, "SELECT TOP 1 a FROM t WHERE x=1" matches "SELECT TOP 1 " at 0 with
                ' length 13 and runs to the end of the text, so it becomes "SELECT a FROM t WHERE
                ' x=1 LIMIT 1 ".
                sql = sql.Substring(0, m.Index) & "SELECT " & sql.Substring(m.Index + m.Length, i - m.Index - m.Length) & " LIMIT " & m.Groups(1).Value & " " & sql.Substring(i)
                m = Top.Match(sql)
            Loop
            Return sql
        End Function

        ''' <summary>Where a SELECT ends: its closing parenthesis, a semicolon or the end of the text.</summary>
        Private Shared Function EndOfSelect(sql As String, i As Integer) As Integer
            Dim depth = 0, quote As Char = Nothing
            Do While i < sql.Length
                Dim c = sql(i)
                If quote <> Nothing Then
                    If c = quote Then quote = Nothing
                ElseIf c = "'"c OrElse c = "["c Then
                    quote = If(c = "["c, "]"c, c)
                ElseIf c = "("c Then
                    depth += 1
                ElseIf c = ")"c OrElse c = ";"c Then
                    If depth = 0 Then Return i
                    If c = ")"c Then depth -= 1
                End If
                i += 1
            Loop
            Return i
        End Function

    End Class

End Namespace
