' Stand-in for the capture system's database library (Kofax.IKfxDb), which can't be had here: the
' members the program calls, and one connection that hands the SQL, as written, to SQLite.
Imports Mono.Data.Sqlite

Namespace Kofax.IKfxDb

    Public Interface IKfxConnection
        Sub Open()
        Sub Close()
        Function GetDataReader(ByVal sql As String) As IKfxDataReader
        Sub Execute(ByVal sql As String, ByVal flag As Boolean)
        ReadOnly Property FormatterHelper As IKfxFormatterHelper
    End Interface

    Public Interface IKfxFormatterHelper
        Function FormatColumnName(ByVal name As String) As String
    End Interface

    ''' <summary>
    ''' A reader stands on its first row when it is returned.
    ''' </summary>
    Public Interface IKfxDataReader
        Function IsEOF() As Boolean
        Function GetFieldValue(ByVal index As Integer) As Object
        Sub MoveNextRow()
        Sub CloseReader()
    End Interface

    ''' <summary>
    ''' A connection to one SQLite database file, which must exist.
    ''' </summary>
    Public Class KfxSqliteConnection
        Implements IKfxConnection, IKfxFormatterHelper

        Private ReadOnly conn As SqliteConnection

        Public Sub New(ByVal path As String)
            conn = New SqliteConnection("Data Source=" & path & ";FailIfMissing=True")
        End Sub

        Public Sub Open() Implements IKfxConnection.Open
            If conn.State <> ConnectionState.Open Then conn.Open()
        End Sub

        Public Sub Close() Implements IKfxConnection.Close
            conn.Close()
        End Sub

        Public Function GetDataReader(ByVal sql As String) As IKfxDataReader Implements IKfxConnection.GetDataReader
            Return New KfxSqliteReader(New SqliteCommand(sql, conn).ExecuteReader())
        End Function

        ''' <summary>
        ''' The Boolean has no meaning here.
        ''' </summary>
        Public Sub Execute(ByVal sql As String, ByVal flag As Boolean) Implements IKfxConnection.Execute
            Using cmd As New SqliteCommand(sql, conn)
                cmd.ExecuteNonQuery()
            End Using
        End Sub

        Public ReadOnly Property FormatterHelper As IKfxFormatterHelper Implements IKfxConnection.FormatterHelper
            Get
                Return Me
            End Get
        End Property

        Public Function FormatColumnName(ByVal name As String) As String Implements IKfxFormatterHelper.FormatColumnName
            Return "[" & name & "]"
        End Function

    End Class

    Friend Class KfxSqliteReader
        Implements IKfxDataReader

        Private ReadOnly reader As SqliteDataReader
        Private onRow As Boolean

        Public Sub New(ByVal reader As SqliteDataReader)
            Me.reader = reader
            onRow = reader.Read()
        End Sub

        Public Function IsEOF() As Boolean Implements IKfxDataReader.IsEOF
            Return Not onRow
        End Function

        ''' <summary>
        ''' Gives Nothing for a NULL.
        ''' </summary>
        Public Function GetFieldValue(ByVal index As Integer) As Object Implements IKfxDataReader.GetFieldValue
            If Not onRow Then Throw New InvalidOperationException("The reader is past its last row.")
            If reader.IsDBNull(index) Then Return Nothing
            Return reader.GetValue(index)
        End Function

        Public Sub MoveNextRow() Implements IKfxDataReader.MoveNextRow
            onRow = reader.Read()
        End Sub

        Public Sub CloseReader() Implements IKfxDataReader.CloseReader
            reader.Close()
        End Sub

    End Class

End Namespace
