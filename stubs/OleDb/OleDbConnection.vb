' Part of the stand-in for System.Data.OleDb, which works on Windows only: the connection.
' Its Data Source (host, or host,port), Initial Catalog, User ID and Password name PostgreSQL's
' server, database and login; Provider is ignored.

Public Class OleDbConnection

   Friend ReadOnly Npgsql As NpgsqlConnection

   Public Sub New(ByVal connectionString As String)
      Dim Cadena As New DbConnectionStringBuilder With {.ConnectionString = connectionString}
      Dim Servidor = CStr(Cadena("Data Source")).Split(","c)
      Dim Postgres As New NpgsqlConnectionStringBuilder With {.Host = Servidor(0), .Database = CStr(Cadena("Initial Catalog")),
                                                              .Username = CStr(Cadena("User ID")), .Password = CStr(Cadena("Password"))}
      If Servidor.Length > 1 Then Postgres.Port = CInt(Servidor(1))
      Npgsql = New NpgsqlConnection(Postgres.ConnectionString)
   End Sub

   Public Sub Close()
      Npgsql.Close()
   End Sub

End Class
