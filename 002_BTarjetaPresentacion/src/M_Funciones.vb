Imports System.Data.SqlClient

Module M_Funciones

   ''' <summary>
   ''' Runs strSQL as raw command text. Fill opens and closes the connection on its own.
   ''' </summary>
   Function TraeDataSetSQL(ByVal strSQL As String _
                        , ByVal strDataBASE As String _
                         ) As DataSet
      ' Comentarios: Función que recupera un Dataset de una consulta SQL
      '
      '--Parámetros--
      ' strSQL    : Cadena de Consulta
      ' strDataBASE : Cadena de Conexión

      Dim DS_Datos As New DataSet
      Dim CN_Conexion As New SqlClient.SqlConnection
      Dim DA_Adaptador As New SqlClient.SqlDataAdapter

      Try

         CN_Conexion = New SqlClient.SqlConnection(strDataBASE)

         DA_Adaptador = New SqlClient.SqlDataAdapter(strSQL, CN_Conexion)
         DA_Adaptador.Fill(DS_Datos)

         DS_Datos = FG_Validaciones.VerificaExistenciaCampoError(DS_Datos)

         Return DS_Datos

      Catch ex As Exception
         Return FG_Validaciones.CreaDataSetError("0", ex.Message + " Sentencia " + strSQL)
      End Try
   End Function

   Function EjecutaQuerySQL(ByVal strSQL As String _
                        , ByVal strDataBASE As String _
                            ) As DataSet
      'Comentarios: Función que EJECUTA Una INSTRUCCION SQL (INSERT, UPDATE o DELETE)
      'Retorno: Un DataSet
      '        1-.- El Resultado de la Ejecución de SQL
      '        0-.- Mensaje de Error
      Dim Num_IdAfectados As Decimal = 0
      Dim Cn_ConexionSql As New SqlClient.SqlConnection
      Dim Cmd_ComandoSql As New SqlClient.SqlCommand

      Dim DS_Retorno As New DataSet

      Try

         Cn_ConexionSql = New SqlClient.SqlConnection(strDataBASE)
         Cn_ConexionSql.Open()
         Cmd_ComandoSql = New SqlClient.SqlCommand(strSQL, Cn_ConexionSql)
         ' Takes the first column of the first row. No rows gives 0, and a DBNull value throws
         ' into the catch.
         Num_IdAfectados = Convert.ToDecimal(Cmd_ComandoSql.ExecuteScalar)

         Cn_ConexionSql.Close()

         DS_Retorno = FG_Validaciones.CreaDataSetError("1", Num_IdAfectados.ToString)
      Catch ex As Exception

         ' Close is allowed on a connection that never opened, so this also runs when Open failed.
         Cn_ConexionSql.Close()

         DS_Retorno = FG_Validaciones.CreaDataSetError("0", ex.Message)

      End Try

      Return DS_Retorno


   End Function

End Module
