' Runs lookups, inserts and updates against a module-type table through stored procedures, each
' public method first checking its string arguments with a matching private validator. The lookup
' and both updates build a call text from quote-escaped literals and pass it to the M_Funciones
' helpers, while the insert uses a parameterized command and reads back an output ID. Every path
' that fails validation or throws yields a result built with code "0" and a message, except the
' insert, which returns plain text instead. The str_NombreDataBase argument is used as the
' connection string, not as a database name.
Imports B_ModSeguridad.M_Funciones
Imports B_ModSeguridad.M_Variables
Public Class C_TBL_TIPOMODULOS

    ''' <summary>
    ''' Inside this class these fields take precedence over the same-named public variables of
    ''' M_Variables, so the module values are never written here.
    ''' </summary>
    Private str_cadenaSQL As String
    Private str_mensaje As String

    ''' <summary>
    ''' Example: ("3", "Ventas", "1") becomes the text SP_GET_TBL_TIPOMODULOS '3', 'Ventas', '1',
    ''' whose rows are filled by TraeDataSetSQL; "T" is accepted in place of any argument.
    ''' </summary>
    Public Function F_GET_TBL_TIPOMODULOS(ByVal pID_TIPOMODULO As String, ByVal pTIPOMOD_DESCRIPCION As String, ByVal pTIPOMOD_STATUS As String, ByVal str_NombreDataBase As String) As DataSet
        Dim Ds_DatosGet = New DataSet
        If Me.Validar_Datos_Get_TBL_TIPOMODULOS(pID_TIPOMODULO, pTIPOMOD_DESCRIPCION, pTIPOMOD_STATUS) Then
            Try
                str_cadenaSQL = "SP_GET_TBL_TIPOMODULOS " & "'" & EscaparSQL(pID_TIPOMODULO) & "', " & "'" & EscaparSQL(pTIPOMOD_DESCRIPCION) & "', " & "'" & EscaparSQL(pTIPOMOD_STATUS) & "'"
                Ds_DatosGet = TraeDataSetSQL(str_cadenaSQL, str_NombreDataBase)
                Return Ds_DatosGet
            Catch ex As Exception
                str_mensaje = ex.Message
                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        Else
            Return FG_Validaciones.CreaDataSetError("0", "TIPO DE DATO INCORRECTO")
        End If
    End Function

    ''' <summary>
    ''' Returns a string on every path: the new ID on success, the exception message on failure, or
    ''' the fixed validation text, so callers must tell them apart by content.
    ''' </summary>
    Public Function F_SET_INSERT_TBL_TIPOMODULOS(ByVal pTIPOMOD_DESCRIPCION As String, ByVal pTIPOMOD_USUARIO As String, ByVal str_NombreDataBase As String) As String
        Dim str_Valor_De_Salida As String

        Dim sqlConnection1 As New SqlClient.SqlConnection
        Dim cmd As New SqlClient.SqlCommand
        Dim param As New SqlClient.SqlParameter
        If Me.Validar_Datos_Insert_TBL_TIPOMODULOS(pTIPOMOD_DESCRIPCION, pTIPOMOD_USUARIO) Then
            Try
                sqlConnection1 = New SqlClient.SqlConnection(str_NombreDataBase)
                cmd = New SqlClient.SqlCommand("SP_SET_INSERT_TBL_TIPOMODULOS ", sqlConnection1)
                cmd.CommandType = CommandType.StoredProcedure
                param = New SqlClient.SqlParameter("@PIN_TIPOMOD_DESCRIPCION", SqlDbType.NVarChar, 100)
                param.Direction = ParameterDirection.Input
                param.Value = pTIPOMOD_DESCRIPCION
                cmd.Parameters.Add(param)
                param = New SqlClient.SqlParameter("@PIN_TIPOMOD_USUARIO", SqlDbType.NVarChar, 100)
                param.Direction = ParameterDirection.Input
                param.Value = pTIPOMOD_USUARIO
                cmd.Parameters.Add(param)
                param = New SqlClient.SqlParameter("@POU_ID_TIPOMODULO", SqlDbType.Decimal, 100)
                param.Direction = ParameterDirection.Output
                cmd.Parameters.Add(param)
                sqlConnection1.Open()
                cmd.ExecuteNonQuery()
                ' Output parameter values are set once ExecuteNonQuery returns, so reading them
                ' after Close still works.
                sqlConnection1.Close()
                ' Convert.ToString turns a DBNull output into an empty string, so a procedure that
                ' sets no ID yields "".
                str_Valor_De_Salida = Convert.ToString(cmd.Parameters("@POU_ID_TIPOMODULO").Value)
                Return str_Valor_De_Salida
            Catch ex As Exception
                ' Close does nothing on a connection that never opened, so this covers failures
                ' both before and after Open.
                sqlConnection1.Close()
                str_mensaje = ex.Message
                Return str_mensaje
            End Try
        Else
            Return "Tipo de Dato Incorrecto"
        End If

    End Function

    ''' <summary>
    ''' Goes through EjecutaQuerySQL, so success is code "1" with the procedure's first scalar value
    ''' as text, e.g. "7", and failure is code "0" with the error message.
    ''' </summary>
    Public Function F_SET_UPDATE_TBL_TIPOMODULOS(ByVal pID_TIPOMODULO As String, ByVal pTIPOMOD_DESCRIPCION As String, ByVal pTIPOMOD_USUARIO As String, ByVal pTIPOMOD_STATUS As String, ByVal str_NombreDataBase As String) As DataSet
        Dim Ds_DatosSet = New DataSet
        If Me.Validar_Datos_Update_TBL_TIPOMODULOS(pID_TIPOMODULO, pTIPOMOD_DESCRIPCION, pTIPOMOD_USUARIO, pTIPOMOD_STATUS) Then
            Try
                str_cadenaSQL = "SP_SET_UPDATE_TBL_TIPOMODULOS " & "'" & EscaparSQL(pID_TIPOMODULO) & "', " & "'" & EscaparSQL(pTIPOMOD_DESCRIPCION) & "', " & "'" & EscaparSQL(pTIPOMOD_USUARIO) & "', " & "'" & EscaparSQL(pTIPOMOD_STATUS) & "'"
                Ds_DatosSet = EjecutaQuerySQL(str_cadenaSQL, str_NombreDataBase)
                Return Ds_DatosSet
            Catch ex As Exception
                str_mensaje = ex.Message
                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        Else
            Return FG_Validaciones.CreaDataSetError("0", "TIPO DE DATO INCORRECTO")
        End If
    End Function

    ''' <summary>
    ''' Same flow as the full update but sends only ID, user and status to a separate status
    ''' procedure.
    ''' </summary>
    Public Function F_SET_UPDATE_STS_TBL_TIPOMODULOS(ByVal pID_TIPOMODULO As String, ByVal pTIPOMOD_USUARIO As String, ByVal pTIPOMOD_STATUS As String, ByVal str_NombreDataBase As String) As DataSet
        Dim Ds_DatosSet = New DataSet
        If Me.Validar_Datos_Update_Sts_TBL_TIPOMODULOS(pID_TIPOMODULO, pTIPOMOD_USUARIO, pTIPOMOD_STATUS) Then
            Try
                str_cadenaSQL = "SP_SET_UPDATE_TBL_TIPOMODULOS_STS " & "'" & EscaparSQL(pID_TIPOMODULO) & "', " & "'" & EscaparSQL(pTIPOMOD_USUARIO) & "', " & "'" & EscaparSQL(pTIPOMOD_STATUS) & "' "
                Ds_DatosSet = EjecutaQuerySQL(str_cadenaSQL, str_NombreDataBase)
                Return Ds_DatosSet
            Catch ex As Exception
                str_mensaje = ex.Message
                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        Else
            Return FG_Validaciones.CreaDataSetError("0", "TIPO DE DATO INCORRECTO")
        End If
    End Function

    ''' <summary>
    ''' Doubles each single quote so a value stays inside its quoted literal: O'Brien is sent as
    ''' 'O''Brien'.
    ''' </summary>
    Private Function EscaparSQL(ByVal pValor As String) As String
        Return Replace(pValor, "'", "''")
    End Function

    ''' <summary>
    ''' ID and status must be numeric after trimming or exactly "T"; description must not be
    ''' numeric. Nothing compares equal to "" in Visual Basic, so null arguments are rejected too.
    ''' </summary>
    Private Function Validar_Datos_Get_TBL_TIPOMODULOS(ByVal pID_TIPOMODULO As String, ByVal pTIPOMOD_DESCRIPCION As String, ByVal pTIPOMOD_STATUS As String) As Boolean

        If pID_TIPOMODULO <> "" And pTIPOMOD_DESCRIPCION <> "" And pTIPOMOD_STATUS <> "" Then
            ' The "T" test is not trimmed: "5 " passes as numeric, but " T" fails both tests and
            ' is rejected.
            If (IsNumeric(Trim(pID_TIPOMODULO)) Or pID_TIPOMODULO = "T") And
            (Not (IsNumeric(Trim(pTIPOMOD_DESCRIPCION))) Or pTIPOMOD_DESCRIPCION = "T") And
            (IsNumeric(Trim(pTIPOMOD_STATUS)) Or pTIPOMOD_STATUS = "T") Then
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Both values must be non-empty and non-numeric: user "admin" passes, user "123" fails.
    ''' </summary>
    Private Function Validar_Datos_Insert_TBL_TIPOMODULOS(ByVal pTIPOMOD_DESCRIPCION As String, ByVal pTIPOMOD_USUARIO As String) As Boolean

        If pTIPOMOD_DESCRIPCION <> "" And pTIPOMOD_USUARIO <> "" Then
            If (Not (IsNumeric(Trim(pTIPOMOD_DESCRIPCION))) Or pTIPOMOD_DESCRIPCION = "T") And
            (Not (IsNumeric(Trim(pTIPOMOD_USUARIO))) Or pTIPOMOD_USUARIO = "T") Then
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Combines the lookup rules for ID and status with the insert rules for description and user.
    ''' </summary>
    Private Function Validar_Datos_Update_TBL_TIPOMODULOS(ByVal pID_TIPOMODULO As String, ByVal pTIPOMOD_DESCRIPCION As String, ByVal pTIPOMOD_USUARIO As String, ByVal pTIPOMOD_STATUS As String) As Boolean

        If pID_TIPOMODULO <> "" And pTIPOMOD_DESCRIPCION <> "" And pTIPOMOD_USUARIO <> "" And pTIPOMOD_STATUS <> "" Then
            If (IsNumeric(Trim(pID_TIPOMODULO)) Or pID_TIPOMODULO = "T") And
            (Not (IsNumeric(Trim(pTIPOMOD_DESCRIPCION))) Or pTIPOMOD_DESCRIPCION = "T") And
            (Not (IsNumeric(Trim(pTIPOMOD_USUARIO))) Or pTIPOMOD_USUARIO = "T") And
            (IsNumeric(Trim(pTIPOMOD_STATUS)) Or pTIPOMOD_STATUS = "T") Then
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Same as the full update check without the description.
    ''' </summary>
    Private Function Validar_Datos_Update_Sts_TBL_TIPOMODULOS(ByVal pID_TIPOMODULO As String, ByVal pTIPOMOD_USUARIO As String, ByVal pTIPOMOD_STATUS As String) As Boolean

        If pID_TIPOMODULO <> "" And pTIPOMOD_USUARIO <> "" And pTIPOMOD_STATUS <> "" Then
            If (IsNumeric(Trim(pID_TIPOMODULO)) Or pID_TIPOMODULO = "T") And
            (Not (IsNumeric(Trim(pTIPOMOD_USUARIO))) Or pTIPOMOD_USUARIO = "T") And
            (IsNumeric(Trim(pTIPOMOD_STATUS)) Or pTIPOMOD_STATUS = "T") Then
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function

End Class
