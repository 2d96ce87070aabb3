' Part of the stand-in for System.Data.OleDb, which works on Windows only. Fill calls the stored
' procedure SCHEMA.NAME as the PostgreSQL function of that name in that schema (lowercase, as
' PostgreSQL folds it), with the values as text parameters in the order they were added; the
' database's errors come back as OleDbException.

Public Class OleDbDataAdapter

   Public Property SelectCommand As OleDbCommand

   ''' <summary>
   ''' Fills the named table with the procedure's rows. Like the real one, it opens a closed
   ''' connection and closes it again afterwards.
   ''' </summary>
   Public Function Fill(ByVal dataSet As DataSet, ByVal srcTable As String) As Integer
      Dim Conexion = SelectCommand.Connection.Npgsql
      Dim Abrir = Conexion.State = ConnectionState.Closed
      Dim Nombre = SelectCommand.CommandText.Split("."c).Select(Function(Parte) """" & Parte.ToLowerInvariant().Replace("""", """""") & """")
      Dim Valores = SelectCommand.Parameters.Valores
      Try
         If Abrir Then Conexion.Open()
         Using Comando As New NpgsqlCommand("SELECT * FROM " & String.Join(".", Nombre) & "(" & String.Join(", ", Valores.Select(Function(V, I) "$" & (I + 1))) & ")", Conexion)
            For Each Valor In Valores
               Comando.Parameters.Add(New NpgsqlParameter With {.NpgsqlDbType = NpgsqlDbType.Text, .Value = If(Valor Is Nothing, DBNull.Value, CStr(Valor))})
            Next
            Dim Tabla = If(dataSet.Tables.Contains(srcTable), dataSet.Tables(srcTable), dataSet.Tables.Add(srcTable))
            Dim Antes = Tabla.Rows.Count
            Using Lector = Comando.ExecuteReader()
               Tabla.Load(Lector)
            End Using
            Return Tabla.Rows.Count - Antes
         End Using
      Catch ex As PostgresException
         Throw New OleDbException(ex.MessageText, ex)
      Catch ex As NpgsqlException
         Throw New OleDbException(ex.Message, ex)
      Finally
         If Abrir Then Conexion.Close()
      End Try
   End Function

End Class

''' <summary>
''' An error that the database gave back.
''' </summary>
Public NotInheritable Class OleDbException
   Inherits DbException

   Friend Sub New(ByVal message As String, ByVal innerException As Exception)
      MyBase.New(message, innerException)
   End Sub

End Class
