' Holds the two helpers that run SQL text against a connection string: one fills a DataSet with
' returned rows, the other runs a scalar command and wraps its value. In both, exceptions are
' caught and returned as a result built with code "0".
Imports System.Data.SqlClient
Imports B_ModSeguridad.M_Variables
Imports FuncionesGenerales10

Module M_Funciones

    Public Function TraeDataSetSQL(ByVal strSQL As String, ByVal strDataBASE As String) As DataSet
        Dim ds_DataSet = New DataSet
        Dim dbcnDataBase As New SqlConnection
        Dim da As New SqlDataAdapter
        Try
            dbcnDataBase = New SqlConnection(strDataBASE)
            da = New SqlDataAdapter(strSQL, dbcnDataBase)
            ' Fill opens and closes the connection itself, so no explicit Open is needed.
            da.Fill(ds_DataSet)
            ds_DataSet = FG_Validaciones.VerificaExistenciaCampoError(ds_DataSet)
            Return ds_DataSet
        Catch exp As Exception
            Return FG_Validaciones.CreaDataSetError("0", exp.Message)
        End Try
    End Function

    Public Function EjecutaQuerySQL(ByVal strSQL As String, ByVal strDataBASE As String) As DataSet
        Dim dec_Valor_De_Salida As Decimal = Nothing
        Dim dbcnDataBase As New SqlConnection
        Dim dbcmd As New SqlCommand
        Dim ds_DataSet = New DataSet
        Try
            dbcnDataBase = New SqlConnection(strDataBASE)
            dbcnDataBase.Open()
            dbcmd = New SqlCommand(strSQL, dbcnDataBase)
            ' ExecuteScalar gives the first column of the first row; with no rows
            ' Convert.ToDecimal(Nothing) yields 0.
            dec_Valor_De_Salida = Convert.ToDecimal(dbcmd.ExecuteScalar())
            dbcnDataBase.Close()
            ds_DataSet = FG_Validaciones.CreaDataSetError("1", dec_Valor_De_Salida.ToString)
            Return ds_DataSet
        Catch exp As Exception
            dbcnDataBase.Close()
            Return FG_Validaciones.CreaDataSetError("0", exp.Message)
        End Try
    End Function

End Module
