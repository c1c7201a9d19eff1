''' <summary>
''' Reads and writes the tables of the music app's ESE database through the engine's managed
''' interop. Failures are thrown to the caller.
''' </summary>
Module ESE
    ' The database that GetTable read last; UpdateRow writes to it.
    Private lastDbPath As String

    ''' <summary>
    ''' Maps each column type to the type GetTable gives its DataTable column; any type not listed,
    ''' such as the binary ones, becomes Byte(). Keep it in step with ReadColumn's cases, because
    ''' each value read goes into the column typed here.
    ''' </summary>
    Private ReadOnly ColumnTypes As New Dictionary(Of JET_coltyp, Type) From {
        {JET_coltyp.Bit, GetType(Boolean)}, {JET_coltyp.UnsignedByte, GetType(Byte)}, {JET_coltyp.Short, GetType(Short)},
        {JET_coltyp.Long, GetType(Integer)}, {JET_coltyp.Currency, GetType(Long)}, {JET_coltyp.IEEESingle, GetType(Single)},
        {JET_coltyp.IEEEDouble, GetType(Double)}, {JET_coltyp.DateTime, GetType(Date)},
        {JET_coltyp.Text, GetType(String)}, {JET_coltyp.LongText, GetType(String)}}

    ''' <summary>
    ''' Reads every column and record of a table into a DataTable named after it; empty columns
    ''' are DBNull, and columns of other types are read as bytes.
    ''' </summary>
    Public Function GetTable(dbPath As String, tableName As String) As DataTable
        Dim result As New DataTable(tableName)

        OpenTable(dbPath, tableName, False,
            Sub(session, table)
                ' The columns are listed once, so the DataTable's columns and each row's values
                ' come in the same order.
                Dim columns As List(Of ColumnInfo) = Api.GetTableColumns(session, table).ToList()

                For Each column In columns
                    result.Columns.Add(column.Name, If(ColumnTypes.ContainsKey(column.Coltyp), ColumnTypes(column.Coltyp), GetType(Byte())))
                Next

                ' An empty table skips the loop and gives a DataTable with columns and no rows.
                If Api.TryMoveFirst(session, table) Then
                    Do
                        result.Rows.Add(columns.Select(Function(column) ReadColumn(session, table, column)).ToArray())
                    Loop While Api.TryMoveNext(session, table)
                End If
            End Sub)

        ' This is set only after a successful read, so UpdateRow must follow a GetTable of the
        ' same database.
        lastDbPath = dbPath
        ' Marks the loaded rows Unchanged, so each row has an Original version equal to the stored
        ' values, which UpdateRow compares against.
        result.AcceptChanges()
        Return result
    End Function

    ''' <summary>
    ''' Writes the columns that the row changed to the record with the row's ID, in one
    ''' transaction, then accepts the row's changes.
    ''' </summary>
    Public Sub UpdateRow(row As DataRow)
        OpenTable(lastDbPath, row.Table.TableName, True,
            Sub(session, table)
                ' The key is the row's current ID. If that ID was edited to one the table lacks,
                ' the method throws here, before any transaction starts and with nothing written.
                Api.MakeKey(session, table, row("ID"), MakeKeyGrbit.NewKey)
                If Not Api.TrySeek(session, table, SeekGrbit.SeekEQ) Then
                    Throw New InvalidOperationException(String.Format("{0} holds no record with ID {1}.", row.Table.TableName, row("ID")))
                End If

                ' Leaving the Using before Save and Commit, as when a SetColumn throws, cancels
                ' the update and rolls the transaction back.
                Using transaction As New Transaction(session), update As New Update(session, table, JET_prep.Replace)
                    For Each column In Api.GetTableColumns(session, table)
                        Dim value As Object = row(column.Name)

                        ' Only the columns edited since the last accept are written, so changes
                        ' that another copy of the table made to other columns of the record
                        ' survive; two DBNulls count as equal.
                        If Not value.Equals(row(column.Name, DataRowVersion.Original)) Then
                            If IsDBNull(value) Then
                                ' Nothing passed as Byte() makes the column empty, whatever its
                                ' type.
                                Api.SetColumn(session, table, column.Columnid, CType(Nothing, Byte()))
                            ElseIf TypeOf value Is String Then
                                Api.SetColumn(session, table, column.Columnid, CStr(value), Encoding.Unicode)
                            Else
                                ' Bound late: the overload for the value's own type is called.
                                Api.SetColumn(session, table, column.Columnid, value)
                            End If
                        End If
                    Next

                    update.Save()
                    transaction.Commit(CommitTransactionGrbit.None)
                End Using
            End Sub)

        ' This is reached only after the commit. The row's Original version then matches the
        ' record, so the next UpdateRow writes only later edits.
        row.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Each call opens a new instance, session, database and table, runs work while they are all
    ''' open, and disposes them in reverse order. Nothing stays open between calls, so work must
    ''' copy out what it needs.
    ''' </summary>
    Private Sub OpenTable(dbPath As String, tableName As String, writable As Boolean, work As Action(Of Session, Table))
        Using instance As New Instance("GrooveManager")
            instance.Init()

            Using session As New Session(instance)
                Dim dbid As JET_DBID

                ' writable picks read-write or read-only for the attach, the open and the table
                ' alike.
                Api.JetAttachDatabase(session, dbPath, If(writable, AttachDatabaseGrbit.None, AttachDatabaseGrbit.ReadOnly))
                Api.JetOpenDatabase(session, dbPath, Nothing, dbid, If(writable, OpenDatabaseGrbit.None, OpenDatabaseGrbit.ReadOnly))

                Using table As New Table(session, dbid, tableName, If(writable, OpenTableGrbit.Updatable, OpenTableGrbit.ReadOnly))
                    work(session, table)
                End Using
            End Using
        End Using
    End Sub

    Private Function ReadColumn(session As Session, table As Table, column As ColumnInfo) As Object
        Dim id As JET_COLUMNID = column.Columnid
        Dim value As Object

        Select Case column.Coltyp
            Case JET_coltyp.Bit : value = Api.RetrieveColumnAsBoolean(session, table, id)
            Case JET_coltyp.UnsignedByte : value = Api.RetrieveColumnAsByte(session, table, id)
            Case JET_coltyp.Short : value = Api.RetrieveColumnAsInt16(session, table, id)
            Case JET_coltyp.Long : value = Api.RetrieveColumnAsInt32(session, table, id)
            Case JET_coltyp.Currency : value = Api.RetrieveColumnAsInt64(session, table, id)
            Case JET_coltyp.IEEESingle : value = Api.RetrieveColumnAsFloat(session, table, id)
            Case JET_coltyp.IEEEDouble : value = Api.RetrieveColumnAsDouble(session, table, id)
            Case JET_coltyp.DateTime : value = Api.RetrieveColumnAsDateTime(session, table, id)
            Case JET_coltyp.Text, JET_coltyp.LongText : value = Api.RetrieveColumnAsString(session, table, id)
            Case Else : value = Api.RetrieveColumn(session, table, id)
        End Select

        ' An empty column comes back as Nothing and is turned into DBNull, which DataTable uses
        ' for missing values.
        Return If(value, DBNull.Value)
    End Function
End Module
