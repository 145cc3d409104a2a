' Stand-in for ADODB, Microsoft's COM data library (Windows only): the Connection and Recordset
' members that the library calls, handing the work on to Npgsql against PostgreSQL.
Imports Npgsql

Namespace ADODB

    Public Enum CursorLocationEnum
        adUseServer = 2
        adUseClient = 3
    End Enum

    Public Enum CommandTypeEnum
        adCmdUnspecified = -1
    End Enum

    ''' <summary>
    ''' One open Npgsql connection; Execute runs inside the transaction begun by BeginTrans, when
    ''' there is one.
    ''' </summary>
    Public Class Connection
        Private mCn As NpgsqlConnection
        Private mTrans As NpgsqlTransaction

        Public Property ConnectionTimeout As Integer = 15
        Public Property CursorLocation As CursorLocationEnum = CursorLocationEnum.adUseServer

        ''' <summary>0 when closed, 1 when open, as ADO's ObjectStateEnum.</summary>
        Public ReadOnly Property State As Integer
            Get
                If mCn IsNot Nothing AndAlso mCn.State = System.Data.ConnectionState.Open Then Return 1
                Return 0
            End Get
        End Property

        Public Sub Open(ByVal ConnectionString As String)
            Dim builder As New NpgsqlConnectionStringBuilder(ConnectionString)
            builder.Timeout = Math.Min(ConnectionTimeout, 1024)
            mCn = New NpgsqlConnection(builder.ConnectionString)
            mCn.Open()
        End Sub

        ''' <summary>
        ''' Runs the text and returns the rows it read, all held in memory as adUseClient does. A
        ''' statement that reads no rows gives an empty Recordset and its count in RecordsAffected.
        ''' </summary>
        Public Function Execute(ByVal CommandText As String, Optional ByRef RecordsAffected As Object = Nothing, Optional ByVal Options As Integer = -1) As Recordset
            Using cmd As New NpgsqlCommand(CommandText, mCn, mTrans)
                Using reader As NpgsqlDataReader = cmd.ExecuteReader()
                    Dim names As New List(Of String)
                    For i As Integer = 0 To reader.FieldCount - 1
                        names.Add(reader.GetName(i))
                    Next
                    Dim rows As New List(Of Object())
                    While reader.Read()
                        Dim row(reader.FieldCount - 1) As Object
                        reader.GetValues(row)
                        For i As Integer = 0 To row.Length - 1
                            ' A date column reads as a Date, as ADO gives it.
                            If TypeOf row(i) Is DateOnly Then row(i) = CType(row(i), DateOnly).ToDateTime(TimeOnly.MinValue)
                        Next
                        rows.Add(row)
                    End While
                    reader.Close()
                    RecordsAffected = reader.RecordsAffected
                    Return New Recordset(names, rows)
                End Using
            End Using
        End Function

        Public Sub BeginTrans()
            mTrans = mCn.BeginTransaction()
        End Sub

        Public Sub CommitTrans()
            If mTrans Is Nothing Then Throw New InvalidOperationException("No transaction is active.")
            mTrans.Commit()
            mTrans = Nothing
        End Sub

        Public Sub RollbackTrans()
            If mTrans Is Nothing Then Throw New InvalidOperationException("No transaction is active.")
            mTrans.Rollback()
            mTrans = Nothing
        End Sub

        Public Sub Close()
            mTrans = Nothing
            mCn.Close()
        End Sub
    End Class

    ''' <summary>Rows read by Connection.Execute, walked forward with MoveNext.</summary>
    Public Class Recordset
        Private ReadOnly mNames As List(Of String)
        Private mRows As List(Of Object())
        Private mPos As Integer

        Friend Sub New(ByVal names As List(Of String), ByVal rows As List(Of Object()))
            mNames = names
            mRows = rows
        End Sub

        Public ReadOnly Property EOF As Boolean
            Get
                Return mRows Is Nothing OrElse mPos >= mRows.Count
            End Get
        End Property

        Public ReadOnly Property Fields As Fields
            Get
                Return New Fields(Me)
            End Get
        End Property

        Public Sub MoveNext()
            If EOF Then Throw New InvalidOperationException("The recordset has no current row.")
            mPos += 1
        End Sub

        Public Sub Close()
            mRows = Nothing
        End Sub

        ''' <summary>The value of the named column in the current row; the name is found without regard to case.</summary>
        Friend Function Valor(ByVal name As String) As Object
            Dim i As Integer = mNames.FindIndex(Function(n) String.Equals(n, name, StringComparison.OrdinalIgnoreCase))
            If i < 0 Then Throw New IndexOutOfRangeException("The recordset has no column named " & name & ".")
            If EOF Then Throw New InvalidOperationException("The recordset has no current row.")
            Return mRows(mPos)(i)
        End Function
    End Class

    Public Class Fields
        Private ReadOnly mRs As Recordset

        Friend Sub New(ByVal rs As Recordset)
            mRs = rs
        End Sub

        Default Public ReadOnly Property Item(ByVal name As String) As Field
            Get
                Return New Field(mRs.Valor(name))
            End Get
        End Property
    End Class

    Public Class Field
        Public ReadOnly Property Value As Object

        Friend Sub New(ByVal v As Object)
            Value = v
        End Sub
    End Class

End Namespace
