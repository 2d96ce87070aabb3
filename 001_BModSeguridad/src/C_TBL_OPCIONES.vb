Imports System.Data.SqlClient
Imports B_ModSeguridad.M_Variables
Imports B_ModSeguridad.M_Funciones


''' <summary>
''' Every public method runs its own private validator before touching the database. A validator
''' returns "" when all checks pass. Otherwise it returns the joined messages, each ending in
''' "&lt;br&gt;".
''' </summary>
Public Class C_TBL_OPCIONES

    ''' <summary>
    ''' These are instance fields, so every call overwrites them. After a call they hold only that
    ''' call's message or command text.
    ''' </summary>
    Dim str_Mensaje As String
    Dim str_cadenaSQL As String

#Region "Funcion Consultar"

    ''' <summary>
    ''' Fecha Creación: 2020-02-26
    ''' Descripción: Trae el listado de Opciones configuradas 
    ''' </summary>
    ''' <param name="pID_OPCION">Campo: ID_OPCION, requerido por el SP, para identificar el registro</param>
    ''' <param name="pID_MODULO">Campo: ID_MODULO, requerido por el SP, para identificar el registro</param>
    ''' <param name="pOPC_DESCRIPCION">Campo: OPC_DESCRIPCION, requerido por el SP, para identificar el registro</param>
    ''' <param name="pOPC_RUTA">Campo: OPC_RUTA, requerido por el SP, para identificar el registro</param>
    ''' <param name="pOPC_STATUS">Campo: OPC_STATUS, requerido por el SP, para identificar el registro</param>
    ''' <param name="str_NombreDataBase">Nombre de la base de datos a la que se hace el llamado (Nombre del XML)</param>
    Public Function F_GET_TBL_OPCIONES(ByVal pID_OPCION As String, ByVal pID_MODULO As String, ByVal pOPC_DESCRIPCION As String, ByVal pOPC_RUTA As String, ByVal pOPC_STATUS As String, ByVal str_NombreDataBase As String) As DataSet

        ' Returns the procedure's DataSet on success. When validation fails or an exception is
        ' caught, it returns the DataSet built by CreaDataSetError with "0" and the message text
        ' instead.
        Dim dtsSalida As New DataSet
        Dim strRetorno As String

        ' Validaciones  
        strRetorno = Validar_Datos_Get_TBL_OPCIONES(pID_OPCION, pID_MODULO, pOPC_DESCRIPCION, pOPC_RUTA, pOPC_STATUS)

        ' The query runs only when the validator returns exactly "". A Nothing argument never
        ' reaches Replace below, because each of the five fields ends in an IndexOf call that
        ' throws on Nothing, and the catch then returns non-empty text.
        If strRetorno = "" Then
            ' Arguments are positional, so their order in the command text must follow the
            ' procedure's parameter order. Each value is wrapped in single quotes with its own
            ' quotes doubled, so a'b is sent as 'a''b'. A field passed as "T" skips every check
            ' and is sent as 'T'.
            Try
                'Consulta
                str_cadenaSQL = "SP_GET_TBL_OPCIONES '" + pID_OPCION.Replace("'", "''") + "', '" + pID_MODULO.Replace("'", "''") + "', '" + pOPC_DESCRIPCION.Replace("'", "''") + "', '" + pOPC_RUTA.Replace("'", "''") + "', '" + pOPC_STATUS.Replace("'", "''") + "'"
                dtsSalida = TraeDataSetSQL(str_cadenaSQL, str_NombreDataBase)
                Return dtsSalida

            Catch ex As Exception
                str_Mensaje = ex.Message
                Return FG_Validaciones.CreaDataSetError("0", str_Mensaje)
            End Try
        Else
            ' The validation messages go out unchanged, with their "<br>" separators.
            Return FG_Validaciones.CreaDataSetError("0", strRetorno)
        End If

    End Function


#End Region

#Region "Funcion Guardar"

    ''' <summary>
    ''' Fecha Creación: 2020-02-26
    ''' Descripción: Crea una Opcion
    ''' </summary>
    ''' <param name="pID_MODULO">Campo: ID_MODULO, requerido por el SP, para identificar el registro</param>
    ''' <param name="pOPC_DESCRIPCION">Campo: OPC_DESCRIPCION, requerido por el SP, para identificar el registro</param>
    ''' <param name="pOPC_RUTA">Campo: OPC_RUTA, requerido por el SP, para identificar el registro</param>
    ''' <param name="pOPC_USUARIO">Campo: OPC_USUARIO, requerido por el SP, para identificar el registro</param>
    ''' <param name="str_NombreDataBase">Nombre de la base de datos a la que se hace el llamado (Nombre del XML)</param>
    Public Function F_SET_INSERT_TBL_OPCIONES(ByVal pID_MODULO As String, ByVal pOPC_DESCRIPCION As String, ByVal pOPC_RUTA As String, ByVal pOPC_USUARIO As String, ByVal str_NombreDataBase As String) As String

        ' The same String carries three outcomes: the new ID_OPCION read from the output
        ' parameter, the validation messages, or an exception message. A caller can tell them
        ' apart only by their content.
        Dim strRetorno As String

        'Validaciones 
        strRetorno = Validar_Datos_Insert_TBL_OPCIONES(pID_MODULO, pOPC_DESCRIPCION, pOPC_RUTA, pOPC_USUARIO)

        ' Unlike the other methods, values here go in as typed parameters instead of inside
        ' command text, so no quote doubling is done.
        If strRetorno = "" Then
            Dim cnxConexion As New SqlConnection
            Try
                'ejecuta el llamado al SP y recupera el ID_OPCION creado, para devolverlo
                Dim cmdComando As New SqlCommand
                Dim prmParametro As New SqlParameter

                Dim strConexion As String
                ' The value is handed straight to SqlConnection. Here str_NombreDataBase must
                ' therefore be a full connection string, not only a database name.
                strConexion = str_NombreDataBase

                ' Creamos la conexion
                cnxConexion = New SqlConnection(strConexion)

                ' Creamos el comando que vamos a ejecutar
                cmdComando = New SqlCommand("SP_SET_INSERT_TBL_OPCIONES ", cnxConexion)
                ' With CommandType.StoredProcedure, SqlClient binds parameters by name. Each name
                ' below must match the procedure's declared parameter, and the order in which they
                ' are added does not matter.
                cmdComando.CommandType = CommandType.StoredProcedure

                ' Declaramos los parámetros del SP
                prmParametro = New SqlParameter("@PIN_ID_MODULO", SqlDbType.Decimal, 100)
                ' ADO.NET converts this string to Decimal when the command runs. Validation has
                ' already required it to be numeric, not negative, not "0" and without an inner
                ' dot, unless it was "T".
                prmParametro.Direction = ParameterDirection.Input
                prmParametro.Value = pID_MODULO
                cmdComando.Parameters.Add(prmParametro)

                ' Size 100 matches the 100-character limit checked in
                ' Validar_Datos_Insert_TBL_OPCIONES.
                prmParametro = New SqlParameter("@PIN_OPC_DESCRIPCION", SqlDbType.NVarChar, 100)
                prmParametro.Direction = ParameterDirection.Input
                prmParametro.Value = pOPC_DESCRIPCION
                cmdComando.Parameters.Add(prmParametro)

                ' Size 300 matches the 300-character limit checked in
                ' Validar_Datos_Insert_TBL_OPCIONES.
                prmParametro = New SqlParameter("@PIN_OPC_RUTA", SqlDbType.NVarChar, 300)
                prmParametro.Direction = ParameterDirection.Input
                prmParametro.Value = pOPC_RUTA
                cmdComando.Parameters.Add(prmParametro)

                ' The validator caps this value at 30 characters, so the 30 limit is the tighter
                ' bound, not this size.
                prmParametro = New SqlParameter("@PIN_OPC_USUARIO", SqlDbType.NVarChar, 100)
                prmParametro.Direction = ParameterDirection.Input
                prmParametro.Value = pOPC_USUARIO
                cmdComando.Parameters.Add(prmParametro)

                ' No Value is set here. The procedure fills the output, and it can be read only
                ' once ExecuteNonQuery has returned.
                prmParametro = New SqlParameter("@POU_ID_OPCION", SqlDbType.Decimal, 100)
                prmParametro.Direction = ParameterDirection.Output
                cmdComando.Parameters.Add(prmParametro)

                ' Abrimos la conexión
                cnxConexion.Open()

                ' Ejecutamos el comando
                cmdComando.ExecuteNonQuery()

                ' Cerramos la conexion
                cnxConexion.Close()

                Dim str_return As String
                ' If the procedure leaves the output NULL, Convert.ToString turns DBNull into "".
                ' An empty return then means no ID came back.
                str_return = Convert.ToString(cmdComando.Parameters("@POU_ID_OPCION").Value)

                Return str_return

            Catch ex As Exception
                cnxConexion.Close()
                str_Mensaje = ex.Message
                Return str_Mensaje
            End Try
        Else
            Return strRetorno
        End If

    End Function

#End Region

#Region "Funcion Modificar"

    ''' <summary>
    ''' Fecha Creación: 2020-02-26
    ''' Descripción: Modificar Opciones configuradas 
    ''' </summary>
    ''' <param name="pID_OPCION">Campo: ID_OPCION, requerido por el SP, para identificar el registro</param>
    ''' <param name="pID_MODULO">Campo: ID_MODULO, requerido por el SP, para identificar el registro</param>
    ''' <param name="pOPC_DESCRIPCION">Campo: OPC_DESCRIPCION, requerido por el SP, para identificar el registro</param>
    ''' <param name="pOPC_RUTA">Campo: OPC_RUTA, requerido por el SP, para identificar el registro</param>
    ''' <param name="pOPC_USUARIO">Campo: OPC_USUARIO, requerido por el SP, para identificar el registro</param>
    ''' <param name="pOPC_STATUS">Campo: OPC_STATUS, requerido por el SP, para identificar el registro</param>
    ''' <param name="str_NombreDataBase">Nombre de la base de datos a la que se hace el llamado (Nombre del XML)</param>
    Public Function F_SET_UPDATE_TBL_OPCIONES(ByVal pID_OPCION As String, ByVal pID_MODULO As String, ByVal pOPC_DESCRIPCION As String, ByVal pOPC_RUTA As String, ByVal pOPC_USUARIO As String, ByVal pOPC_STATUS As String, ByVal str_NombreDataBase As String) As DataSet

        Dim dtsSalida As New DataSet
        Dim strRetorno As String

        ' Validaciones 
        strRetorno = Validar_Datos_Update_TBL_OPCIONES(pID_OPCION, pID_MODULO, pOPC_DESCRIPCION, pOPC_RUTA, pOPC_USUARIO, pOPC_STATUS)

        If strRetorno = "" Then
            ' The six arguments are positional, in the order ID_OPCION, ID_MODULO, DESCRIPCION,
            ' RUTA, USUARIO, STATUS. Each is quoted with its inner quotes doubled, as in
            ' F_GET_TBL_OPCIONES.
            Try
                'Actualiza los datos de la Opcion
                str_cadenaSQL = "SP_SET_UPDATE_TBL_OPCIONES '" + pID_OPCION.Replace("'", "''") + "', '" + pID_MODULO.Replace("'", "''") + "', '" + pOPC_DESCRIPCION.Replace("'", "''") + "', '" + pOPC_RUTA.Replace("'", "''") + "', '" + pOPC_USUARIO.Replace("'", "''") + "', '" + pOPC_STATUS.Replace("'", "''") + "'"

                ' EjecutaQuerySQL's DataSet is returned as is. Validation failures and exceptions
                ' come back through CreaDataSetError with "0".
                dtsSalida = EjecutaQuerySQL(str_cadenaSQL, str_NombreDataBase)

                Return dtsSalida

            Catch ex As Exception
                str_Mensaje = ex.Message
                Return FG_Validaciones.CreaDataSetError("0", str_Mensaje)
            End Try
        Else
            Return FG_Validaciones.CreaDataSetError("0", strRetorno)
        End If

    End Function

#End Region

#Region "Funcion Modificar Estado"

    ''' <summary>
    ''' Fecha Creación: 2020-02-26
    ''' Descripción: Modificar Estado Opciones  
    ''' </summary>
    ''' <param name="pID_OPCION">Campo: ID_OPCION, requerido por el SP, para identificar el registro</param>
    ''' <param name="pOPC_USUARIO">Campo: OPC_USUARIO, requerido por el SP, para identificar el registro</param>
    ''' <param name="pOPC_STATUS">Campo: OPC_STATUS, requerido por el SP, para identificar el registro</param>
    ''' <param name="str_NombreDataBase">Nombre de la base de datos a la que se hace el llamado (Nombre del XML)</param>
    Public Function F_SET_UPDATE_STS_TBL_OPCIONES(ByVal pID_OPCION As String, ByVal pOPC_USUARIO As String, ByVal pOPC_STATUS As String, ByVal str_NombreDataBase As String) As DataSet

        Dim dtsSalida As New DataSet
        Dim strRetorno As String

        ' Validaciones 
        strRetorno = Validar_Datos_Update_Sts_TBL_OPCIONES(pID_OPCION, pOPC_USUARIO, pOPC_STATUS)

        If strRetorno = "" Then
            ' The three arguments are positional, in the order ID_OPCION, USUARIO, STATUS, to
            ' SP_SET_UPDATE_TBL_OPCIONES_STS.
            Try
                'Actualiza el estado de la Opcion
                str_cadenaSQL = "SP_SET_UPDATE_TBL_OPCIONES_STS '" + pID_OPCION.Replace("'", "''") + "', '" + pOPC_USUARIO.Replace("'", "''") + "', '" + pOPC_STATUS.Replace("'", "''") + "' "
                dtsSalida = EjecutaQuerySQL(str_cadenaSQL, str_NombreDataBase)
                Return dtsSalida

            Catch ex As Exception
                str_Mensaje = ex.Message
                Return FG_Validaciones.CreaDataSetError("0", str_Mensaje)
            End Try
        Else
            Return FG_Validaciones.CreaDataSetError("0", strRetorno)
        End If

    End Function

#End Region

#Region "Validaciones Clase"
    ''' <summary>
    ''' Fecha Creación: 2020-02-26
    ''' Descripción: Valida campos relacionados GET
    ''' </summary>
    ''' <param name="pID_OPCION">Campo: ID_OPCION, requerido por el SP, para identificar el registro</param>
    ''' <param name="pID_MODULO">Campo: ID_MODULO, requerido por el SP, para identificar el registro</param>
    ''' <param name="pOPC_DESCRIPCION">Campo: OPC_DESCRIPCION, requerido por el SP, para identificar el registro</param>
    ''' <param name="pOPC_RUTA">Campo: OPC_RUTA, requerido por el SP, para identificar el registro</param>
    ''' <param name="pOPC_STATUS">Campo: OPC_STATUS, requerido por el SP, para identificar el registro</param>
    Private Function Validar_Datos_Get_TBL_OPCIONES(ByVal pID_OPCION As String, ByVal pID_MODULO As String, ByVal pOPC_DESCRIPCION As String, ByVal pOPC_RUTA As String, ByVal pOPC_STATUS As String) As String
        ' Every check runs even after one fails, so one value can add several messages. For
        ' pID_OPCION, "" adds both the blank and the non-numeric message, and "-1.5" adds both the
        ' negative and the decimal one. Zero is accepted here, unlike in the update checks.
        Dim strRetorno As String = ""
        Try
            '*************************************
            'VALIDACIONES ENTERO
            '*************************************

            '' Validacion para el campo ID_OPCION
            If pID_OPCION <> "T" Then
                ' Only "" and a single space count as blank. Two spaces pass this check but fail
                ' IsNumeric in the next block.
                If pID_OPCION = "" Or pID_OPCION = " " Then
                    strRetorno = strRetorno + "El campo: pID_OPCION, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pID_OPCION <> "T" Then
                If IsNumeric(pID_OPCION) = False Then
                    strRetorno = strRetorno + "El campo: pID_OPCION, solo se aceptan valores númericos. <br>"
                End If
            End If

            If pID_OPCION <> "T" Then
                ' Val reads the leading number and ignores the rest. "-3" gives -3 and is
                ' reported, while text with no leading number gives 0 and never trips this check.
                If Val(pID_OPCION) < 0 Then
                    strRetorno = strRetorno + "El campo: pID_OPCION, no se aceptan valores negativos. <br>"
                End If
            End If

            If (pID_OPCION <> "T") Then
                ' IndexOf returns the dot's position. A dot at position 0 gives 0 and is not
                ' reported, while "1.5" gives 1 and is.
                If pID_OPCION.IndexOf(".", 0) > 0 Then
                    strRetorno = strRetorno + "El campo: pID_OPCION, no se aceptan valores decimales. <br>"
                End If
            End If


            '' Validacion para el campo ID_MODULO
            If pID_MODULO <> "T" Then
                If pID_MODULO = "" Or pID_MODULO = " " Then
                    strRetorno = strRetorno + "El campo: pID_MODULO, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pID_MODULO <> "T" Then
                If IsNumeric(pID_MODULO) = False Then
                    strRetorno = strRetorno + "El campo: pID_MODULO, solo se aceptan valores númericos. <br>"
                End If
            End If

            If pID_MODULO <> "T" Then
                If Val(pID_MODULO) < 0 Then
                    strRetorno = strRetorno + "El campo: pID_MODULO, no se aceptan valores negativos. <br>"
                End If
            End If

            If (pID_MODULO <> "T") Then
                If pID_MODULO.IndexOf(".", 0) > 0 Then
                    strRetorno = strRetorno + "El campo: pID_MODULO, no se aceptan valores decimales. <br>"
                End If
            End If

            '*************************************
            'VALIDACIONES CARACTER
            '*************************************
            '' Validacion para el campo pOPC_DESCRIPCION
            If pOPC_DESCRIPCION <> "T" Then
                If pOPC_DESCRIPCION = "" Or pOPC_DESCRIPCION = " " Then
                    strRetorno = strRetorno + "El campo: pOPC_DESCRIPCION, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pOPC_DESCRIPCION <> "T" Then
                ' Text fields take the opposite rule: any value IsNumeric accepts, such as "123"
                ' or "-5", is refused as not being text.
                If IsNumeric(pOPC_DESCRIPCION) = True Then
                    strRetorno = strRetorno + "El campo: pOPC_DESCRIPCION, solo se aceptan valores texto. <br>"
                End If
            End If

            If pOPC_DESCRIPCION <> "T" Then
                ' For text, Val goes below zero only when the value starts with a negative number.
                ' For example, "-5 ab" gives -5 and adds this message.
                If Val(pOPC_DESCRIPCION) < 0 Then
                    strRetorno = strRetorno + "El campo: pOPC_DESCRIPCION, no se aceptan valores negativos. <br>"
                End If
            End If

            If (pOPC_DESCRIPCION <> "T") Then
                ' A dot anywhere after the first character is reported, so "a.b" is refused even
                ' though it is text.
                If pOPC_DESCRIPCION.IndexOf(".", 0) > 0 Then
                    strRetorno = strRetorno + "El campo: pOPC_DESCRIPCION, no se aceptan valores decimales. <br>"
                End If
            End If

            If pOPC_DESCRIPCION <> "T" Then
                If (pOPC_DESCRIPCION.Length > 100) Then
                    strRetorno = strRetorno + "El campo: pOPC_DESCRIPCION, supera la longitud permitida. Longitud Permitida: 100.<br>"
                End If
            End If


            '' Validacion para el campo pOPC_RUTA
            If pOPC_RUTA <> "T" Then
                If pOPC_RUTA = "" Or pOPC_RUTA = " " Then
                    strRetorno = strRetorno + "El campo: pOPC_RUTA, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pOPC_RUTA <> "T" Then
                If IsNumeric(pOPC_RUTA) = True Then
                    strRetorno = strRetorno + "El campo: pOPC_RUTA, solo se aceptan valores texto. <br>"
                End If
            End If

            If pOPC_RUTA <> "T" Then
                If Val(pOPC_RUTA) < 0 Then
                    strRetorno = strRetorno + "El campo: pOPC_RUTA, no se aceptan valores negativos. <br>"
                End If
            End If

            If (pOPC_RUTA <> "T") Then
                If pOPC_RUTA.IndexOf(".", 0) > 0 Then
                    strRetorno = strRetorno + "El campo: pOPC_RUTA, no se aceptan valores decimales. <br>"
                End If
            End If

            If pOPC_RUTA <> "T" Then
                If (pOPC_RUTA.Length > 300) Then
                    strRetorno = strRetorno + "El campo: pOPC_RUTA, supera la longitud permitida. Longitud Permitida: 300.<br>"
                End If
            End If


            '' Validacion para el campo pOPC_STATUS
            If pOPC_STATUS <> "T" Then
                If pOPC_STATUS = "" Or pOPC_STATUS = " " Then
                    strRetorno = strRetorno + "El campo: pOPC_STATUS, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pOPC_STATUS <> "T" Then
                If IsNumeric(pOPC_STATUS) = False Then
                    strRetorno = strRetorno + "El campo: pOPC_STATUS, solo se aceptan valores númericos. <br>"
                End If
            End If

            If pOPC_STATUS <> "T" Then
                If Val(pOPC_STATUS) < 0 Then
                    strRetorno = strRetorno + "El campo: pOPC_STATUS, no se aceptan valores negativos. <br>"
                End If
            End If

            If (pOPC_STATUS <> "T") Then
                If pOPC_STATUS.IndexOf(".", 0) > 0 Then
                    strRetorno = strRetorno + "El campo: pOPC_STATUS, no se aceptan valores decimales. <br>"
                End If
            End If

            ' An empty string here is the only signal that lets F_GET_TBL_OPCIONES run the query.
            Return strRetorno
        Catch ex As Exception
            ' In VB a Nothing string compares equal to "", so it first collects the blank message
            ' and then throws at IndexOf. This catch replaces all the messages gathered so far
            ' with the exception text.
            strRetorno = ex.Message
            Return strRetorno
        End Try
    End Function

    ''' <summary>
    ''' Fecha Creación: 2020-02-26
    ''' Descripción: Valida campos relacionados con el registro
    ''' </summary>
    ''' <param name="pID_MODULO">Campo: ID_MODULO, requerido por el SP, para identificar el registro</param>
    ''' <param name="pOPC_DESCRIPCION">Campo: OPC_DESCRIPCION, requerido por el SP, para identificar el registro</param>
    ''' <param name="pOPC_RUTA">Campo: OPC_RUTA, requerido por el SP, para identificar el registro</param>
    ''' <param name="pOPC_USUARIO">Campo: OPC_USUARIO, requerido por el SP, para identificar el registro</param>
    Private Function Validar_Datos_Insert_TBL_OPCIONES(ByVal pID_MODULO As String, ByVal pOPC_DESCRIPCION As String, ByVal pOPC_RUTA As String, ByVal pOPC_USUARIO As String) As String

        ' Insert rules: ID_MODULO must be numeric, not negative, without an inner dot and not "0".
        ' Description, route and user must not be blank, numeric or "0", with limits of 100, 300
        ' and 30. The text fields get no negative or dot checks here, unlike in the GET checks.
        Dim strRetorno As String = ""
        Try
            '*************************************
            'VALIDACIONES ENTERO
            '*************************************

            '' Validacion para el campo ID_MODULO
            If pID_MODULO <> "T" Then
                If pID_MODULO = "" Or pID_MODULO = " " Then
                    strRetorno = strRetorno + "El campo: pID_MODULO, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pID_MODULO <> "T" Then
                If IsNumeric(pID_MODULO) = False Then
                    strRetorno = strRetorno + "El campo: pID_MODULO, solo se aceptan valores númericos. <br>"
                End If
            End If

            If pID_MODULO <> "T" Then
                ' The comparison is on text, so only "0" itself is refused. "00" still passes this
                ' check and the others for this field.
                If (pID_MODULO = "0") Then
                    strRetorno = strRetorno + "El campo: pID_MODULO, no acepta valor CERO (0). <br>"
                End If
            End If

            If pID_MODULO <> "T" Then
                If Val(pID_MODULO) < 0 Then
                    strRetorno = strRetorno + "El campo: pID_MODULO, no se aceptan valores negativos. <br>"
                End If
            End If

            If (pID_MODULO <> "T") Then
                If pID_MODULO.IndexOf(".", 0) > 0 Then
                    strRetorno = strRetorno + "El campo: pID_MODULO, no se aceptan valores decimales. <br>"
                End If
            End If


            '*************************************
            'VALIDACIONES CARACTER
            '*************************************
            '' Validacion para el campo pOPC_DESCRIPCION
            If pOPC_DESCRIPCION <> "T" Then
                If pOPC_DESCRIPCION = "" Or pOPC_DESCRIPCION = " " Then
                    strRetorno = strRetorno + "El campo: pOPC_DESCRIPCION, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pOPC_DESCRIPCION <> "T" Then
                If IsNumeric(pOPC_DESCRIPCION) = True Then
                    strRetorno = strRetorno + "El campo: pOPC_DESCRIPCION, solo se aceptan valores texto. <br>"
                End If
            End If

            If pOPC_DESCRIPCION <> "T" Then
                ' A lone "0" is already refused by the IsNumeric check above, so for text fields
                ' this adds a second message.
                If (pOPC_DESCRIPCION = "0") Then
                    strRetorno = strRetorno + "El campo: pOPC_DESCRIPCION, no acepta valor CERO (0). <br>"
                End If
            End If

            If pOPC_DESCRIPCION <> "T" Then
                If (pOPC_DESCRIPCION.Length > 100) Then
                    strRetorno = strRetorno + "El campo: pOPC_DESCRIPCION, supera la longitud permitida. Longitud Permitida: 100.<br>"
                End If
            End If


            '' Validacion para el campo pOPC_RUTA
            If pOPC_RUTA <> "T" Then
                If pOPC_RUTA = "" Or pOPC_RUTA = " " Then
                    strRetorno = strRetorno + "El campo: pOPC_RUTA, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pOPC_RUTA <> "T" Then
                If IsNumeric(pOPC_RUTA) = True Then
                    strRetorno = strRetorno + "El campo: pOPC_RUTA, solo se aceptan valores texto. <br>"
                End If
            End If

            If pOPC_RUTA <> "T" Then
                If (pOPC_RUTA = "0") Then
                    strRetorno = strRetorno + "El campo: pOPC_RUTA, no acepta valor CERO (0). <br>"
                End If
            End If

            If pOPC_RUTA <> "T" Then
                If (pOPC_RUTA.Length > 300) Then
                    strRetorno = strRetorno + "El campo: pOPC_RUTA, supera la longitud permitida. Longitud Permitida: 300.<br>"
                End If
            End If



            '' Validacion para el campo pOPC_USUARIO
            If pOPC_USUARIO <> "T" Then
                If pOPC_USUARIO = "" Or pOPC_USUARIO = " " Then
                    strRetorno = strRetorno + "El campo: pOPC_USUARIO, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pOPC_USUARIO <> "T" Then
                If IsNumeric(pOPC_USUARIO) = True Then
                    strRetorno = strRetorno + "El campo: pOPC_USUARIO, solo se aceptan valores texto. <br>"
                End If
            End If

            If pOPC_USUARIO <> "T" Then
                If (pOPC_USUARIO = "0") Then
                    strRetorno = strRetorno + "El campo: pOPC_USUARIO, no acepta valor CERO (0). <br>"
                End If
            End If

            If pOPC_USUARIO <> "T" Then
                ' A Nothing user throws at Length. The catch then returns the exception text in
                ' place of the earlier messages.
                If (pOPC_USUARIO.Length > 30) Then
                    strRetorno = strRetorno + "El campo: pOPC_USUARIO, supera la longitud permitida. Longitud Permitida: 30.<br>"
                End If
            End If

            Return strRetorno
        Catch ex As Exception
            strRetorno = ex.Message
            Return strRetorno
        End Try
    End Function

    ''' <summary>
    ''' Fecha Creación: 2020-02-26
    ''' Descripción: Valida campos relacionados con la Actualización
    ''' </summary>
    ''' <param name="pID_OPCION">Campo: ID_OPCION, requerido por el SP, para identificar el registro</param>
    ''' <param name="pID_MODULO">Campo: ID_MODULO, requerido por el SP, para identificar el registro</param>
    ''' <param name="pOPC_DESCRIPCION">Campo: OPC_DESCRIPCION, requerido por el SP, para identificar el registro</param>
    ''' <param name="pOPC_RUTA">Campo: OPC_RUTA, requerido por el SP, para identificar el registro</param>
    ''' <param name="pOPC_USUARIO">Campo: OPC_USUARIO, requerido por el SP, para identificar el registro</param>
    ''' <param name="pOPC_STATUS">Campo: OPC_STATUS, requerido por el SP, para identificar el registro</param>
    Private Function Validar_Datos_Update_TBL_OPCIONES(ByVal pID_OPCION As String, ByVal pID_MODULO As String, ByVal pOPC_DESCRIPCION As String, ByVal pOPC_RUTA As String, ByVal pOPC_USUARIO As String, ByVal pOPC_STATUS As String) As String
        ' Update rules: ID_OPCION, ID_MODULO and STATUS must each be numeric, not negative,
        ' without an inner dot and not "0". Description and route follow the same text rules as
        ' the insert.
        Dim strRetorno As String = ""
        Try
            '*************************************
            'VALIDACIONES ENTERO
            '*************************************

            '' Validacion para el campo ID_OPCION
            If pID_OPCION <> "T" Then
                If pID_OPCION = "" Or pID_OPCION = " " Then
                    strRetorno = strRetorno + "El campo: pID_OPCION, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pID_OPCION <> "T" Then
                If IsNumeric(pID_OPCION) = False Then
                    strRetorno = strRetorno + "El campo: pID_OPCION, solo se aceptan valores númericos. <br>"
                End If
            End If

            If pID_OPCION <> "T" Then
                If (pID_OPCION = "0") Then
                    strRetorno = strRetorno + "El campo: pID_OPCION, no acepta valor CERO (0). <br>"
                End If
            End If

            If pID_OPCION <> "T" Then
                If Val(pID_OPCION) < 0 Then
                    strRetorno = strRetorno + "El campo: pID_OPCION, no se aceptan valores negativos. <br>"
                End If
            End If

            If (pID_OPCION <> "T") Then
                If pID_OPCION.IndexOf(".", 0) > 0 Then
                    strRetorno = strRetorno + "El campo: pID_OPCION, no se aceptan valores decimales. <br>"
                End If
            End If


            '' Validacion para el campo ID_MODULO
            If pID_MODULO <> "T" Then
                If (pID_MODULO = "") Or (pID_MODULO = " ") Then
                    strRetorno = strRetorno + "El campo: pID_MODULO, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pID_MODULO <> "T" Then
                If (IsNumeric(pID_MODULO) = False) Then
                    strRetorno = strRetorno + "El campo: pID_MODULO, solo se aceptan valores númericos. <br>"
                End If
            End If

            If pID_MODULO <> "T" Then
                If (pID_MODULO = "0") Then
                    strRetorno = strRetorno + "El campo: pID_MODULO, no acepta valor CERO (0). <br>"
                End If
            End If

            If pID_MODULO <> "T" Then
                If (Val(pID_MODULO) < 0) Then
                    strRetorno = strRetorno + "El campo: pID_MODULO, no se aceptan valores negativos. <br>"
                End If
            End If

            If (pID_MODULO <> "T") Then
                If (pID_MODULO.IndexOf(".", 0) > 0) Then
                    strRetorno = strRetorno + "El campo: pID_MODULO, no se aceptan valores decimales. <br>"
                End If
            End If


            '*************************************
            'VALIDACIONES CARACTER
            '*************************************
            '' Validacion para el campo pOPC_DESCRIPCION
            If pOPC_DESCRIPCION <> "T" Then
                If pOPC_DESCRIPCION = "" Or pOPC_DESCRIPCION = " " Then
                    strRetorno = strRetorno + "El campo: pOPC_DESCRIPCION, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pOPC_DESCRIPCION <> "T" Then
                If IsNumeric(pOPC_DESCRIPCION) = True Then
                    strRetorno = strRetorno + "El campo: pOPC_DESCRIPCION, solo se aceptan valores texto. <br>"
                End If
            End If

            If pOPC_DESCRIPCION <> "T" Then
                If (pOPC_DESCRIPCION = "0") Then
                    strRetorno = strRetorno + "El campo: pOPC_DESCRIPCION, no acepta valor CERO (0). <br>"
                End If
            End If

            If pOPC_DESCRIPCION <> "T" Then
                If (pOPC_DESCRIPCION.Length > 100) Then
                    strRetorno = strRetorno + "El campo: pOPC_DESCRIPCION, supera la longitud permitida. Longitud Permitida: 100.<br>"
                End If
            End If


            '' Validacion para el campo pOPC_RUTA
            If pOPC_RUTA <> "T" Then
                If pOPC_RUTA = "" Or pOPC_RUTA = " " Then
                    strRetorno = strRetorno + "El campo: pOPC_RUTA, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pOPC_RUTA <> "T" Then
                If IsNumeric(pOPC_RUTA) = True Then
                    strRetorno = strRetorno + "El campo: pOPC_RUTA, solo se aceptan valores texto. <br>"
                End If
            End If

            If pOPC_RUTA <> "T" Then
                If (pOPC_RUTA = "0") Then
                    strRetorno = strRetorno + "El campo: pOPC_RUTA, no acepta valor CERO (0). <br>"
                End If
            End If

            If pOPC_RUTA <> "T" Then
                If (pOPC_RUTA.Length > 300) Then
                    strRetorno = strRetorno + "El campo: pOPC_RUTA, supera la longitud permitida. Longitud Permitida: 300.<br>"
                End If
            End If


            '' Validacion para el campo pOPC_USUARIO
            If pOPC_USUARIO <> "T" Then
                If pOPC_USUARIO = "" Or pOPC_USUARIO = " " Then
                    strRetorno = strRetorno + "El campo: pOPC_USUARIO, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pOPC_USUARIO <> "T" Then
                If IsNumeric(pOPC_USUARIO) = True Then
                    strRetorno = strRetorno + "El campo: pOPC_USUARIO, solo se aceptan valores texto. <br>"
                End If
            End If

            If pOPC_USUARIO <> "T" Then
                If pOPC_USUARIO = "0" Then
                    strRetorno = strRetorno + "El campo: pOPC_USUARIO, no acepta valor CERO (0). <br>"
                End If
            End If

            If pOPC_USUARIO <> "T" Then
                If pOPC_USUARIO.Length > 30 Then
                    strRetorno = strRetorno + "El campo: pOPC_USUARIO, supera la longitud permitida. Longitud Permitida: 30.<br>"
                End If
            End If

            '' Validacion para el campo pOPC_STATUS
            If pOPC_STATUS <> "T" Then
                If pOPC_STATUS = "" Or pOPC_STATUS = " " Then
                    strRetorno = strRetorno + "El campo: pOPC_STATUS, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pOPC_STATUS <> "T" Then
                If IsNumeric(pOPC_STATUS) = False Then
                    strRetorno = strRetorno + "El campo: pOPC_STATUS, solo se aceptan valores númericos. <br>"
                End If
            End If

            If pOPC_STATUS <> "T" Then
                ' Status "0" is refused here and in the status update, while the GET checks accept
                ' it.
                If (pOPC_STATUS = "0") Then
                    strRetorno = strRetorno + "El campo: pOPC_STATUS, no acepta valor CERO (0). <br>"
                End If
            End If

            If pOPC_STATUS <> "T" Then
                If Val(pOPC_STATUS) < 0 Then
                    strRetorno = strRetorno + "El campo: pOPC_STATUS, no se aceptan valores negativos. <br>"
                End If
            End If

            If (pOPC_STATUS <> "T") Then
                If pOPC_STATUS.IndexOf(".", 0) > 0 Then
                    strRetorno = strRetorno + "El campo: pOPC_STATUS, no se aceptan valores decimales. <br>"
                End If
            End If

            Return strRetorno
        Catch ex As Exception
            strRetorno = ex.Message
            Return strRetorno
        End Try
    End Function

    ''' <summary>
    ''' Fecha Creación: 2020-02-26
    ''' Descripción: Valida campos relacionados con la Actualización - ESTADO
    ''' </summary>
    ''' <param name="pID_OPCION">Campo: ID_OPCION, requerido por el SP, para identificar el registro</param>
    ''' <param name="pOPC_USUARIO">Campo: OPC_USUARIO, requerido por el SP, para identificar el registro</param>
    ''' <param name="pOPC_STATUS">Campo: OPC_STATUS, requerido por el SP, para identificar el registro</param>
    Private Function Validar_Datos_Update_Sts_TBL_OPCIONES(ByVal pID_OPCION As String, ByVal pOPC_USUARIO As String, ByVal pOPC_STATUS As String) As String
        ' Status update rules: ID_OPCION and STATUS follow the update rules, and USUARIO is a text
        ' field of at most 30 characters. A Nothing in any of the three throws at IndexOf or
        ' Length, so the result is never "" for it.
        Dim strRetorno As String = ""
        Try
            '*************************************
            'VALIDACIONES ENTERO
            '*************************************

            '' Validacion para el campo ID_OPCION
            If pID_OPCION <> "T" Then
                If pID_OPCION = "" Or pID_OPCION = " " Then
                    strRetorno = strRetorno + "El campo: pID_OPCION, no acepta valor blanco o espacio. <br>"
                End If
            End If

            ' The whole-number rule here has the same limits as in the other validators: "00"
            ' passes and ".5" is not reported as decimal.
            If pID_OPCION <> "T" Then
                If IsNumeric(pID_OPCION) = False Then
                    strRetorno = strRetorno + "El campo: pID_OPCION, solo se aceptan valores númericos. <br>"
                End If
            End If

            If pID_OPCION <> "T" Then
                If pID_OPCION = "0" Then
                    strRetorno = strRetorno + "El campo: pID_OPCION, no acepta valor CERO (0). <br>"
                End If
            End If

            If pID_OPCION <> "T" Then
                If Val(pID_OPCION) < 0 Then
                    strRetorno = strRetorno + "El campo: pID_OPCION, no se aceptan valores negativos. <br>"
                End If
            End If

            If (pID_OPCION <> "T") Then
                If pID_OPCION.IndexOf(".", 0) > 0 Then
                    strRetorno = strRetorno + "El campo: pID_OPCION, no se aceptan valores decimales. <br>"
                End If
            End If

            '*************************************
            'VALIDACIONES CARACTER
            '*************************************
            '' Validacion para el campo pOPC_USUARIO
            If pOPC_USUARIO <> "T" Then
                If pOPC_USUARIO = "" Or pOPC_USUARIO = " " Then
                    strRetorno = strRetorno + "El campo: pOPC_USUARIO, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pOPC_USUARIO <> "T" Then
                If IsNumeric(pOPC_USUARIO) = True Then
                    strRetorno = strRetorno + "El campo: pOPC_USUARIO, solo se aceptan valores texto. <br>"
                End If
            End If

            If pOPC_USUARIO <> "T" Then
                If pOPC_USUARIO = "0" Then
                    strRetorno = strRetorno + "El campo: pOPC_USUARIO, no acepta valor CERO (0). <br>"
                End If
            End If

            If pOPC_USUARIO <> "T" Then
                If pOPC_USUARIO.Length > 30 Then
                    strRetorno = strRetorno + "El campo: pOPC_USUARIO, supera la longitud permitida. Longitud Permitida: 30.<br>"
                End If
            End If

            '*************************************
            'VALIDACIONES ESTADO
            '*************************************

            '' Validacion para el campo pOPC_STATUS
            If pOPC_STATUS <> "T" Then
                If pOPC_STATUS = "" Or pOPC_STATUS = " " Then
                    strRetorno = strRetorno + "El campo: pOPC_STATUS, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pOPC_STATUS <> "T" Then
                If IsNumeric(pOPC_STATUS) = False Then
                    strRetorno = strRetorno + "El campo: pOPC_STATUS, solo se aceptan valores númericos. <br>"
                End If
            End If

            If pOPC_STATUS <> "T" Then
                If (pOPC_STATUS = "0") Then
                    strRetorno = strRetorno + "El campo: pOPC_STATUS, no acepta valor CERO (0). <br>"
                End If
            End If

            If pOPC_STATUS <> "T" Then
                If Val(pOPC_STATUS) < 0 Then
                    strRetorno = strRetorno + "El campo: pOPC_STATUS, no se aceptan valores negativos. <br>"
                End If
            End If

            If (pOPC_STATUS <> "T") Then
                If pOPC_STATUS.IndexOf(".", 0) > 0 Then
                    strRetorno = strRetorno + "El campo: pOPC_STATUS, no se aceptan valores decimales. <br>"
                End If
            End If

            Return strRetorno
        Catch ex As Exception
            ' Any exception gives back only its message, which F_SET_UPDATE_STS_TBL_OPCIONES
            ' treats as a failed validation.
            strRetorno = ex.Message
            Return strRetorno
        End Try
    End Function
#End Region

End Class
