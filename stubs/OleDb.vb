' Stand-in for System.Data.OleDb with the Jet provider (Mono's throws NotImplementedException):
' hands on to SQLite through Mono.Data.Sqlite. The .mdb/.vdf files are SQLite files. Compiled
' into the assembly that uses it, so that its types win over System.Data's.
Imports System.Data
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb
    Public Class OleDbConnection
        Friend ReadOnly Inner As New SqliteConnection()
        Private ReadOnly jetConnectionString As String

        Public Sub New(ByVal connectionString As String)
            jetConnectionString = connectionString
        End Sub

        Public ReadOnly Property State As ConnectionState
            Get
                Return Inner.State
            End Get
        End Property

        ' The Data Source path of the Jet connection string, quotes stripped and "\" turned to "/".
        ' As with Jet, a missing database file is an error.
        Public Sub Open()
            Dim m As Match = Regex.Match(jetConnectionString, "Data Source\s*=\s*([^;]*)", RegexOptions.IgnoreCase)
            Dim path As String = m.Groups(1).Value.Trim().Trim("'"c, """"c).Replace("\", "/")
            If Not IO.File.Exists(path) Then Throw New IO.FileNotFoundException("Could not find file '" & path & "'.", path)
            Inner.ConnectionString = "Data Source=" & path
            Inner.Open()
        End Sub

        Public Sub Close()
            Inner.Close()
        End Sub
    End Class

    ' Positional "?" parameters: the names are not bound, only the order.
    Public Class OleDbParameterCollection
        Private ReadOnly Inner As SqliteCommand

        Friend Sub New(ByVal command As SqliteCommand)
            Inner = command
        End Sub

        Public Function AddWithValue(ByVal parameterName As String, ByVal value As Object) As SqliteParameter
            Dim p As New SqliteParameter() With {.Value = value}
            Inner.Parameters.Add(p)
            Return p
        End Function
    End Class

    Public Class OleDbCommand
        Friend ReadOnly Inner As SqliteCommand

        Public Sub New(ByVal cmdText As String, ByVal connection As OleDbConnection)
            Inner = New SqliteCommand(cmdText, connection.Inner)
            Parameters = New OleDbParameterCollection(Inner)
        End Sub

        Public ReadOnly Property Parameters As OleDbParameterCollection
    End Class

    Public Class OleDbDataAdapter
        Public ReadOnly Property SelectCommand As OleDbCommand

        Public Sub New(ByVal selectCommandText As String, ByVal selectConnection As OleDbConnection)
            SelectCommand = New OleDbCommand(selectCommandText, selectConnection)
        End Sub

        Public Function Fill(ByVal dataSet As DataSet, ByVal srcTable As String) As Integer
            Return New SqliteDataAdapter(SelectCommand.Inner).Fill(dataSet, srcTable)
        End Function
    End Class
End Namespace
