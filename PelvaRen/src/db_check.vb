' Answers whether a file extension, or a file or folder path, is on an exclusion list kept in a
' Jet database beside the executable. Both lookups share one module-level connection and overwrite
' the shared adapter, dataset and table fields, so calls must not overlap. Each lookup opens the
' connection, fills a table with the matching rows and closes the connection in Finally. Any
' exception is swallowed, and the function then returns False.
Imports System.IO

Imports System.Security.Permissions
Module db_check

    Public db_string As String = System.Windows.Forms.Application.StartupPath & "\anti_vir.mdb"
    Public con As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source='" & db_string & "'")
    Public adp As OleDb.OleDbDataAdapter
    Public ds As DataSet
    Public dt As DataTable

    Public Function file_exclud_ext(ByVal ext As String) As Boolean
        Dim i As Integer
        Try
            con.Open()
            adp = New OleDb.OleDbDataAdapter("select * from ex_extension where extension_file=?", con)
            ' OleDb parameters are positional, so the name is ignored; the extension is
            ' upper-cased before it is matched.
            adp.SelectCommand.Parameters.AddWithValue("?", UCase(ext))
            ds = New DataSet

            ds.Clear()
            adp.Fill(ds, "ex_extension")
            dt = ds.Tables(0)
            i = dt.Rows.Count
            ' Nothing for an Integer is 0, so this is true when at least one row matched.
            If i <> Nothing Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
        Finally
            con.Close()
        End Try
    End Function

    Public Function file_exclud(ByVal path As String) As Boolean
        Dim i As Integer
        Try
            con.Open()
            adp = New OleDb.OleDbDataAdapter("select * from exclude_file_folder where path=?", con)
            ' A null path is sent as an empty string.
            adp.SelectCommand.Parameters.AddWithValue("?", If(path, String.Empty))
            ds = New DataSet

            ds.Clear()
            adp.Fill(ds, "exclude_file_folder")
            dt = ds.Tables(0)
            i = dt.Rows.Count
            If i <> Nothing Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
        Finally
            con.Close()
        End Try
    End Function
End Module
