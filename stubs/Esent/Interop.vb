' Stand-in for the ESE database engine (esent.dll, a Windows DLL) and its managed interop,
' Microsoft.Isam.Esent.Interop, which cannot be had here. It holds only the members that
' GrooveManager's ESE module calls, under the interop's own names and signatures. A database is one
' file: a DataSet written as XML with its schema, its tables' primary keys standing for the primary
' indexes. A transaction's commit writes the changed databases back to their files.

Public Enum JET_wrn
    Success = 0
End Enum

Public Enum JET_coltyp
    Bit = 1
    UnsignedByte = 2
    [Short] = 3
    [Long] = 4
    Currency = 5
    IEEESingle = 6
    IEEEDouble = 7
    DateTime = 8
    Binary = 9
    Text = 10
    LongBinary = 11
    LongText = 12
End Enum

Public Enum AttachDatabaseGrbit
    None = 0
    [ReadOnly] = 1
End Enum

Public Enum OpenDatabaseGrbit
    None = 0
    [ReadOnly] = 1
End Enum

Public Enum OpenTableGrbit
    None = 0
    [ReadOnly] = 4
    Updatable = 8
End Enum

Public Enum MakeKeyGrbit
    NewKey = 1
End Enum

Public Enum SeekGrbit
    SeekEQ = 1
End Enum

Public Enum JET_prep
    Replace = 2
End Enum

Public Enum CommitTransactionGrbit
    None = 0
End Enum

Public Structure JET_INSTANCE
    Friend Value As Instance
End Structure

Public Structure JET_SESID
    Friend Value As Session
End Structure

Public Structure JET_DBID
    Friend Value As DataSet
End Structure

Public Structure JET_TABLEID
    Friend Value As Table
End Structure

Public Structure JET_COLUMNID
    Friend Value As DataColumn
End Structure

Public Class Instance
    Implements IDisposable

    ''' <summary>
    ''' The constructor and Init are empty in this stub. In ManagedEsent the constructor creates an
    ''' ESE instance, and Init initializes it and throws on failure.
    ''' </summary>
    Public Sub New(name As String)
    End Sub

    Public Sub Init()
    End Sub

    ''' <summary>
    ''' Dispose does nothing here, and neither do the Dispose methods of Session and Table. In
    ''' ManagedEsent they terminate the instance, end the session and close the table.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub

    Public Shared Widening Operator CType(instance As Instance) As JET_INSTANCE
        Return New JET_INSTANCE With {.Value = instance}
    End Operator
End Class

Public Class Session
    Implements IDisposable

    ' The attached databases, by file name.
    Friend ReadOnly Databases As New Dictionary(Of String, DataSet)

    Public Sub New(instance As JET_INSTANCE)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub

    Public Shared Widening Operator CType(session As Session) As JET_SESID
        Return New JET_SESID With {.Value = session}
    End Operator
End Class

''' <summary>A cursor on a table: the current record, the key made for a seek and the update being prepared.</summary>
Public Class Table
    Implements IDisposable

    Friend ReadOnly Data As DataTable
    Friend Position As Integer
    Friend Key As Object
    Friend Pending As Dictionary(Of DataColumn, Object)

    ''' <summary>
    ''' grbit is ignored, so a table opened read-only still takes updates in this stub, while ESE
    ''' refuses updates through a read-only cursor.
    ''' </summary>
    Public Sub New(sesid As JET_SESID, dbid As JET_DBID, name As String, grbit As OpenTableGrbit)
        Data = dbid.Value.Tables(name)
        If Data Is Nothing Then Throw New ArgumentException("Table not found: " & name)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub

    Public Shared Widening Operator CType(table As Table) As JET_TABLEID
        Return New JET_TABLEID With {.Value = table}
    End Operator
End Class

Public Class ColumnInfo
    Private Shared ReadOnly Types As New Dictionary(Of Type, JET_coltyp) From {
        {GetType(Boolean), JET_coltyp.Bit}, {GetType(Byte), JET_coltyp.UnsignedByte}, {GetType(Short), JET_coltyp.Short},
        {GetType(Integer), JET_coltyp.Long}, {GetType(Long), JET_coltyp.Currency}, {GetType(Single), JET_coltyp.IEEESingle},
        {GetType(Double), JET_coltyp.IEEEDouble}, {GetType(Date), JET_coltyp.DateTime}, {GetType(String), JET_coltyp.LongText},
        {GetType(Byte()), JET_coltyp.LongBinary}}

    Friend Sub New(column As DataColumn)
        Name = column.ColumnName
        Columnid = New JET_COLUMNID With {.Value = column}
        Coltyp = Types(column.DataType)
    End Sub

    Public ReadOnly Property Name As String
    Public ReadOnly Property Columnid As JET_COLUMNID
    Public ReadOnly Property Coltyp As JET_coltyp
End Class

Public Class Transaction
    Implements IDisposable

    Private ReadOnly session As Session
    Private committed As Boolean

    Public Sub New(sesid As JET_SESID)
        session = sesid.Value
    End Sub

    ''' <summary>
    ''' grbit is ignored, and the commit rewrites each changed database file whole instead of
    ''' committing the transaction inside the database as ESE does.
    ''' </summary>
    Public Sub Commit(grbit As CommitTransactionGrbit)
        For Each database In session.Databases.Where(Function(d) d.Value.HasChanges())
            database.Value.AcceptChanges()
            Using stream = File.Create(database.Key)
                database.Value.WriteXml(stream, XmlWriteMode.WriteSchema)
            End Using
        Next
        committed = True
    End Sub

    ' Disposed without a commit, the transaction rolls back.
    Public Sub Dispose() Implements IDisposable.Dispose
        If Not committed Then
            For Each database In session.Databases.Values
                database.RejectChanges()
            Next
        End If
    End Sub
End Class

Public Class Update
    Implements IDisposable

    Private ReadOnly table As Table

    ''' <summary>
    ''' prep is ignored: Save always overwrites the current record, which matches ESE's Replace and
    ''' not its Insert.
    ''' </summary>
    Public Sub New(sesid As JET_SESID, tableid As JET_TABLEID, prep As JET_prep)
        table = tableid.Value
        table.Pending = New Dictionary(Of DataColumn, Object)
    End Sub

    Public Sub Save()
        Dim record As DataRow = table.Data.Rows(table.Position)
        For Each change In table.Pending
            record(change.Key) = change.Value
        Next
        table.Pending = Nothing
    End Sub

    ' Disposed without a save, the update is cancelled.
    Public Sub Dispose() Implements IDisposable.Dispose
        table.Pending = Nothing
    End Sub
End Class

Public Class Api
    ''' <summary>
    ''' grbit is ignored, so a database attached read-only can still be changed and committed here,
    ''' unlike in ESE.
    ''' </summary>
    Public Shared Function JetAttachDatabase(sesid As JET_SESID, database As String, grbit As AttachDatabaseGrbit) As JET_wrn
        Dim data As New DataSet()
        Using stream = File.OpenRead(database)
            data.ReadXml(stream, XmlReadMode.ReadSchema)
        End Using
        sesid.Value.Databases(database) = data
        Return JET_wrn.Success
    End Function

    Public Shared Function JetOpenDatabase(sesid As JET_SESID, database As String, connect As String, ByRef dbid As JET_DBID, grbit As OpenDatabaseGrbit) As JET_wrn
        dbid = New JET_DBID With {.Value = sesid.Value.Databases(database)}
        Return JET_wrn.Success
    End Function

    Public Shared Function GetTableColumns(sesid As JET_SESID, tableid As JET_TABLEID) As IEnumerable(Of ColumnInfo)
        Return tableid.Value.Data.Columns.Cast(Of DataColumn)().Select(Function(column) New ColumnInfo(column)).ToList()
    End Function

    Public Shared Function TryMoveFirst(sesid As JET_SESID, tableid As JET_TABLEID) As Boolean
        tableid.Value.Position = 0
        Return tableid.Value.Data.Rows.Count > 0
    End Function

    Public Shared Function TryMoveNext(sesid As JET_SESID, tableid As JET_TABLEID) As Boolean
        tableid.Value.Position += 1
        Return tableid.Value.Position < tableid.Value.Data.Rows.Count
    End Function

    ''' <summary>
    ''' Only an Integer key is taken, and it is stored as is. ManagedEsent has overloads for many
    ''' types and builds a normalized key for the current index.
    ''' </summary>
    Public Shared Sub MakeKey(sesid As JET_SESID, tableid As JET_TABLEID, data As Integer, grbit As MakeKeyGrbit)
        tableid.Value.Key = data
    End Sub

    ''' <summary>Seeks the record whose primary key equals the key made last.</summary>
    Public Shared Function TrySeek(sesid As JET_SESID, tableid As JET_TABLEID, grbit As SeekGrbit) As Boolean
        Dim rows As DataRowCollection = tableid.Value.Data.Rows
        Dim record As DataRow = rows.Find(tableid.Value.Key)
        If record Is Nothing Then Return False
        tableid.Value.Position = rows.IndexOf(record)
        Return True
    End Function

    ' Each RetrieveColumnAs... gives the current record's value, Nothing where the column is empty.
    Private Shared Function Retrieve(tableid As JET_TABLEID, columnid As JET_COLUMNID) As Object
        Dim value As Object = tableid.Value.Data.Rows(tableid.Value.Position)(columnid.Value)
        Return If(IsDBNull(value), Nothing, value)
    End Function

    Public Shared Function RetrieveColumn(sesid As JET_SESID, tableid As JET_TABLEID, columnid As JET_COLUMNID) As Byte()
        Return Retrieve(tableid, columnid)
    End Function

    Public Shared Function RetrieveColumnAsBoolean(sesid As JET_SESID, tableid As JET_TABLEID, columnid As JET_COLUMNID) As Boolean?
        Return Retrieve(tableid, columnid)
    End Function

    Public Shared Function RetrieveColumnAsByte(sesid As JET_SESID, tableid As JET_TABLEID, columnid As JET_COLUMNID) As Byte?
        Return Retrieve(tableid, columnid)
    End Function

    Public Shared Function RetrieveColumnAsInt16(sesid As JET_SESID, tableid As JET_TABLEID, columnid As JET_COLUMNID) As Short?
        Return Retrieve(tableid, columnid)
    End Function

    Public Shared Function RetrieveColumnAsInt32(sesid As JET_SESID, tableid As JET_TABLEID, columnid As JET_COLUMNID) As Integer?
        Return Retrieve(tableid, columnid)
    End Function

    Public Shared Function RetrieveColumnAsInt64(sesid As JET_SESID, tableid As JET_TABLEID, columnid As JET_COLUMNID) As Long?
        Return Retrieve(tableid, columnid)
    End Function

    Public Shared Function RetrieveColumnAsFloat(sesid As JET_SESID, tableid As JET_TABLEID, columnid As JET_COLUMNID) As Single?
        Return Retrieve(tableid, columnid)
    End Function

    Public Shared Function RetrieveColumnAsDouble(sesid As JET_SESID, tableid As JET_TABLEID, columnid As JET_COLUMNID) As Double?
        Return Retrieve(tableid, columnid)
    End Function

    Public Shared Function RetrieveColumnAsDateTime(sesid As JET_SESID, tableid As JET_TABLEID, columnid As JET_COLUMNID) As Date?
        Return Retrieve(tableid, columnid)
    End Function

    Public Shared Function RetrieveColumnAsString(sesid As JET_SESID, tableid As JET_TABLEID, columnid As JET_COLUMNID) As String
        Return Retrieve(tableid, columnid)
    End Function

    ' Each SetColumn sets a column of the update being prepared; Nothing as data makes the column empty.
    Private Shared Sub Store(tableid As JET_TABLEID, columnid As JET_COLUMNID, data As Object)
        tableid.Value.Pending(columnid.Value) = If(data, DBNull.Value)
    End Sub

    Public Shared Sub SetColumn(sesid As JET_SESID, tableid As JET_TABLEID, columnid As JET_COLUMNID, data As Byte())
        Store(tableid, columnid, data)
    End Sub

    ''' <summary>
    ''' encoding is ignored and the string is stored as is. ManagedEsent stores the string's bytes
    ''' in the given encoding.
    ''' </summary>
    Public Shared Sub SetColumn(sesid As JET_SESID, tableid As JET_TABLEID, columnid As JET_COLUMNID, data As String, encoding As Encoding)
        Store(tableid, columnid, data)
    End Sub

    Public Shared Sub SetColumn(sesid As JET_SESID, tableid As JET_TABLEID, columnid As JET_COLUMNID, data As Boolean)
        Store(tableid, columnid, data)
    End Sub

    Public Shared Sub SetColumn(sesid As JET_SESID, tableid As JET_TABLEID, columnid As JET_COLUMNID, data As Byte)
        Store(tableid, columnid, data)
    End Sub

    Public Shared Sub SetColumn(sesid As JET_SESID, tableid As JET_TABLEID, columnid As JET_COLUMNID, data As Short)
        Store(tableid, columnid, data)
    End Sub

    Public Shared Sub SetColumn(sesid As JET_SESID, tableid As JET_TABLEID, columnid As JET_COLUMNID, data As Integer)
        Store(tableid, columnid, data)
    End Sub

    Public Shared Sub SetColumn(sesid As JET_SESID, tableid As JET_TABLEID, columnid As JET_COLUMNID, data As Long)
        Store(tableid, columnid, data)
    End Sub

    Public Shared Sub SetColumn(sesid As JET_SESID, tableid As JET_TABLEID, columnid As JET_COLUMNID, data As Single)
        Store(tableid, columnid, data)
    End Sub

    Public Shared Sub SetColumn(sesid As JET_SESID, tableid As JET_TABLEID, columnid As JET_COLUMNID, data As Double)
        Store(tableid, columnid, data)
    End Sub

    Public Shared Sub SetColumn(sesid As JET_SESID, tableid As JET_TABLEID, columnid As JET_COLUMNID, data As Date)
        Store(tableid, columnid, data)
    End Sub
End Class
