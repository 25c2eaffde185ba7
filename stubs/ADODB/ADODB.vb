' Stand-in for ADODB (not available here): a connection and its recordsets that hand the SQL to
' MySqlConnector, on the open connection and its transaction.
Imports MySqlConnector

Public Class Connection
    Private mCnx As MySqlConnection
    Private mTransacao As MySqlTransaction

    Public Sub Open(ByVal ConnectionString As String)
        mCnx = New MySqlConnection(ConnectionString)
        mCnx.Open()
    End Sub

    Public Sub Close()
        mCnx.Close()
    End Sub

    ' Runs the command and returns its rows, read whole, so that another command can run while
    ' the recordset is in use.
    Public Function Execute(ByVal CommandText As String, Optional ByRef RecordsAffected As Object = Nothing, Optional ByVal Options As Integer = -1) As Recordset
        Using vComando As New MySqlCommand(CommandText, mCnx, mTransacao)
            Using vLeitor As MySqlDataReader = vComando.ExecuteReader()
                Execute = New Recordset(vLeitor)
                RecordsAffected = vLeitor.RecordsAffected
            End Using
        End Using
    End Function

    Public Function BeginTrans() As Integer
        mTransacao = mCnx.BeginTransaction()
        Return 1
    End Function

    Public Sub CommitTrans()
        mTransacao.Commit()
        mTransacao = Nothing
    End Sub

    Public Sub RollbackTrans()
        mTransacao.Rollback()
        mTransacao = Nothing
    End Sub
End Class

Public Class Recordset
    Private ReadOnly mNomes As New List(Of String)
    Private ReadOnly mLinhas As New List(Of Object())
    Private mPosicao As Integer

    Public Sub New()
    End Sub

    Friend Sub New(ByVal pLeitor As MySqlDataReader)
        For i As Integer = 0 To pLeitor.FieldCount - 1
            mNomes.Add(pLeitor.GetName(i))
        Next
        While pLeitor.Read()
            Dim vValores(pLeitor.FieldCount - 1) As Object
            pLeitor.GetValues(vValores)
            mLinhas.Add(vValores)
        End While
    End Sub

    Public ReadOnly Property EOF As Boolean
        Get
            Return mPosicao >= mLinhas.Count
        End Get
    End Property

    Public Sub MoveNext()
        mPosicao += 1
    End Sub

    ' 1 when open: as in ADO, a command that returned columns (a SELECT) gives an open recordset.
    Public ReadOnly Property State As Integer
        Get
            Return If(mNomes.Count > 0, 1, 0)
        End Get
    End Property

    Public Sub Close()
        mNomes.Clear()
        mLinhas.Clear()
    End Sub

    ' The column of the current record, by name as the database wrote it; NULL gives DBNull.
    Public ReadOnly Property Fields(ByVal Name As String) As Field
        Get
            Return New Field(mLinhas(mPosicao)(mNomes.FindIndex(Function(n) String.Equals(n, Name, StringComparison.OrdinalIgnoreCase))))
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Name As String) As Field
        Get
            Return Fields(Name)
        End Get
    End Property
End Class

Public Class Field
    Public ReadOnly Value As Object

    Friend Sub New(ByVal pValor As Object)
        Value = pValor
    End Sub
End Class
