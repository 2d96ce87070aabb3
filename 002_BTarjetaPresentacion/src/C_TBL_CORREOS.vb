Imports System.Data.Sql
Imports System.Data.SqlClient
Imports FuncionesGenerales10
''' <summary>
''' Data access for three record types, TBL_CORREOS, TBL_CORREOS_INMUEBLE and TBL_CORREOS_VEHICULO,
''' each with one region of four public operations (get, insert, full update, status update) and
''' four private validators. Every public method first calls its matching validator, and the
''' database is touched only when that validator returns an empty string. Gets and updates return a
''' DataSet, either from M_Funciones or an error DataSet from FG_Validaciones.CreaDataSetError.
''' Inserts return a plain String instead.
''' </summary>
Public Class C_TBL_CORREOS

#Region "TBL_CORREOS"
    ''' <summary>
    ''' Reads TBL_CORREOS rows through SP_GET_TBL_CORREOS, using ten filter values that all arrive
    ''' as strings. Passing "T" for an argument makes its validator skip every check on it, and the
    ''' literal 'T' is then sent to the procedure in that position. No exception leaves this method.
    ''' Validation problems and runtime errors both come back as a DataSet built by CreaDataSetError
    ''' with code "0", so callers must inspect the returned DataSet rather than catch exceptions.
    ''' </summary>
    Public Function F_GET_TBL_CORREOS(ByVal pID_CORREO As String, ByVal pID_TARJETA As String, ByVal pID_TIPO_PRODUCTO As String, ByVal pCR_NOMBRE As String, ByVal pCR_APEPAT As String, ByVal pCR_TELEFONO As String, ByVal pCR_MAIL As String, ByVal pCR_ASUNTO As String, ByVal pID_MENSAJE As String, ByVal pCR_STATUS As String, ByVal str_NombreDataBase As String) As DataSet
        Dim str_Resultado As String
        Dim Ds_Datos As New DataSet
        str_Resultado = ""
        ' The validator checks every field and concatenates all messages, so the caller sees every
        ' problem at once. For example, pID_CORREO = "" alone adds two messages: the blank
        ' message, and the numeric message because IsNumeric("") is False.
        str_Resultado = Validar_Datos_Get_TBL_CORREOS(pID_CORREO, pID_TARJETA, pID_TIPO_PRODUCTO, pCR_NOMBRE, pCR_APEPAT, pCR_TELEFONO, pCR_MAIL, pCR_ASUNTO, pID_MENSAJE, pCR_STATUS)

        ' Any non-empty text blocks the query. This includes an exception message produced inside
        ' the validator's own catch, so a validator crash is treated exactly like a failed check.
        If str_Resultado = "" Then
            Try
                ' Builds positional arguments for the procedure, so their order must match the
                ' procedure's parameter list: swapping two pieces here would silently bind values
                ' to the wrong parameters. Free-text fields have each single quote doubled, so a'b
                ' is sent as 'a''b'. ID and status values are inserted unchanged; at this point
                ' they have either passed IsNumeric or are the "T" marker.
                str_cadenaSQL = "SP_GET_TBL_CORREOS '" & pID_CORREO & "', '" & pID_TARJETA & "', '" & pID_TIPO_PRODUCTO & "', '" & Replace(pCR_NOMBRE, "'", "''") & "', '" & Replace(pCR_APEPAT, "'", "''") & "', '" & Replace(pCR_TELEFONO, "'", "''") & "', '" & Replace(pCR_MAIL, "'", "''") & "', '" & Replace(pCR_ASUNTO, "'", "''") & "', '" & pID_MENSAJE & "', '" & pCR_STATUS & "'"
                ' The command text and str_NombreDataBase go to M_Funciones.TraeDataSetSQL, and
                ' the DataSet it produces is returned to the caller as it is.
                Ds_Datos = M_Funciones.TraeDataSetSQL(str_cadenaSQL, str_NombreDataBase)
                Return Ds_Datos
            Catch ex As Exception
                ' Only the exception's message survives. It is kept in str_mensaje and wrapped in
                ' an error DataSet; the exception itself is not rethrown.
                str_mensaje = ex.Message
                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        Else
            ' The whole validation text, including its <br> separators, becomes the message of the
            ' error DataSet.
            Return FG_Validaciones.CreaDataSetError("0", str_Resultado)
        End If
    End Function

    ''' <summary>
    ''' Inserts a TBL_CORREOS row through SP_SET_INSERT_TBL_CORREOS. Unlike the get and update
    ''' methods, it uses a stored-procedure command with typed parameters, so no quote doubling is
    ''' needed. The String result can be three different things: the new ID read from the output
    ''' parameter, the validation messages, or an exception message. Only its content tells them
    ''' apart, for example whether it is numeric.
    ''' </summary>
    Public Function F_SET_INSERT_TBL_CORREOS(ByVal pID_TARJETA As String, ByVal pID_TIPO_PRODUCTO As String, ByVal pCR_NOMBRE As String, ByVal pCR_APEPAT As String, ByVal pCR_TELEFONO As String, ByVal pCR_MAIL As String, ByVal pCR_ASUNTO As String, ByVal pID_MENSAJE As String, ByVal pCR_USUARIO As String, ByVal str_NombreDataBase As String) As String
        Dim str_Resultado As String
        Dim str_IdInsertado As String

        ' Creating the connection at declaration means the catch below always has a non-null
        ' object to Close. This holds even when the constructor inside the Try throws, for
        ' instance on a malformed connection string.
        Dim cnx_conexion As New SqlClient.SqlConnection
        Dim cmm_comando As New SqlClient.SqlCommand
        Dim prm_parametros As New SqlClient.SqlParameter
        str_Resultado = ""
        str_IdInsertado = ""
        ' The insert validator takes no record ID, because the ID comes back from the procedure,
        ' and no status. It does require pCR_USUARIO, which the get path never checks.
        str_Resultado = Validar_Datos_Insert_TBL_CORREOS(pID_TARJETA, pID_TIPO_PRODUCTO, pCR_NOMBRE, pCR_APEPAT, pCR_TELEFONO, pCR_MAIL, pCR_ASUNTO, pID_MENSAJE, pCR_USUARIO)

        ' Past this point validation has passed, so every non-"T" field meets its blank, type,
        ' zero, sign, dot and length rules.
        If str_Resultado = "" Then
            Try
                'Abre la conexion
                cnx_conexion = New SqlConnection(str_NombreDataBase)
                'Le indicamos cual va a ser el SP que va a utilizar
                cmm_comando = New SqlCommand("SP_SET_INSERT_TBL_CORREOS ", cnx_conexion)
                'Le indicamos que es un procedimiento almacenado
                cmm_comando.CommandType = CommandType.StoredProcedure

                'Creamos el parametro
                prm_parametros = New SqlParameter("@PIN_ID_TARJETA", SqlDbType.NVarChar, 100)
                ' With CommandType.StoredProcedure, SqlClient binds parameters by name. The order
                ' of the Add calls therefore does not matter, but each name must match the
                ' procedure's parameter name exactly.
                prm_parametros.Direction = ParameterDirection.Input
                prm_parametros.Value = pID_TARJETA
                cmm_comando.Parameters.Add(prm_parametros)

                ' Declared as Decimal while the value assigned is a String, so the conversion
                ' happens when the command executes. "12" converts. "T", which skips validation,
                ' cannot convert, and the resulting exception is caught and its message returned.
                prm_parametros = New SqlParameter("@PIN_ID_TIPO_PRODUCTO", SqlDbType.Decimal, 100)
                prm_parametros.Direction = ParameterDirection.Input
                prm_parametros.Value = pID_TIPO_PRODUCTO
                cmm_comando.Parameters.Add(prm_parametros)

                ' The validator caps the name at 50 characters, which is within the declared size
                ' of 100. Any value that passes validation therefore fits the parameter.
                prm_parametros = New SqlParameter("@PIN_CR_NOMBRE", SqlDbType.NVarChar, 100)
                prm_parametros.Direction = ParameterDirection.Input
                prm_parametros.Value = pCR_NOMBRE
                cmm_comando.Parameters.Add(prm_parametros)

                ' The paternal-surname limit in the validator is 100, equal to the parameter size,
                ' so a 100-character value passes both.
                prm_parametros = New SqlParameter("@PIN_CR_APEPAT", SqlDbType.NVarChar, 100)
                prm_parametros.Direction = ParameterDirection.Input
                prm_parametros.Value = pCR_APEPAT
                cmm_comando.Parameters.Add(prm_parametros)

                ' The telephone is sent as text. Its validator checks only blank, "0" and a length
                ' of 10 or fewer, with no numeric test.
                prm_parametros = New SqlParameter("@PIN_CR_TELEFONO", SqlDbType.NVarChar, 100)
                prm_parametros.Direction = ParameterDirection.Input
                prm_parametros.Value = pCR_TELEFONO
                cmm_comando.Parameters.Add(prm_parametros)

                prm_parametros = New SqlParameter("@PIN_CR_MAIL", SqlDbType.NVarChar, 100)
                prm_parametros.Direction = ParameterDirection.Input
                prm_parametros.Value = pCR_MAIL
                cmm_comando.Parameters.Add(prm_parametros)

                prm_parametros = New SqlParameter("@PIN_CR_ASUNTO", SqlDbType.NVarChar, 100)
                prm_parametros.Direction = ParameterDirection.Input
                prm_parametros.Value = pCR_ASUNTO
                cmm_comando.Parameters.Add(prm_parametros)

                ' The message ID travels as NVarChar even though its validator requires a positive
                ' whole number, so the procedure receives digits as text.
                prm_parametros = New SqlParameter("@PIN_ID_MENSAJE", SqlDbType.NVarChar, 100)
                prm_parametros.Direction = ParameterDirection.Input
                prm_parametros.Value = pID_MENSAJE
                cmm_comando.Parameters.Add(prm_parametros)

                prm_parametros = New SqlParameter("@PIN_CR_USUARIO", SqlDbType.NVarChar, 100)
                prm_parametros.Direction = ParameterDirection.Input
                prm_parametros.Value = pCR_USUARIO
                cmm_comando.Parameters.Add(prm_parametros)

                ' Output-only parameter with no Value assigned. The procedure fills it with the
                ' new record's ID, which is read back after execution.
                prm_parametros = New SqlParameter("@POU_ID_CORREO", SqlDbType.NVarChar, 100)
                prm_parametros.Direction = ParameterDirection.Output
                cmm_comando.Parameters.Add(prm_parametros)

                ' The connection is opened just for this one call and closed straight after it, so
                ' no open connection outlives the method on the success path.
                cnx_conexion.Open()
                cmm_comando.ExecuteNonQuery()
                cnx_conexion.Close()
                ' Output parameter values are set once ExecuteNonQuery returns, so reading after
                ' Close still works. Convert.ToString turns a DBNull output into "", so if the
                ' procedure leaves it unset the method returns an empty string.
                str_IdInsertado = Convert.ToString(cmm_comando.Parameters("@POU_ID_CORREO").Value)

                Return str_IdInsertado

            Catch ex As Exception
                ' Close is also reached when the failure happened before Open. Calling Close on a
                ' connection that is not open does not throw, so the catch itself stays quiet.
                cnx_conexion.Close()
                str_mensaje = ex.Message
                ' The exception text is returned in the same String slot that normally carries the
                ' new ID.
                Return str_mensaje
            End Try
        Else
            ' The validation messages, joined with <br>, are returned in place of an ID.
            Return str_Resultado
        End If
    End Function

    ''' <summary>
    ''' Full update of a TBL_CORREOS row through SP_SET_UPDATE_TBL_CORREOS. Every column, the user
    ''' and the status must be supplied or marked "T". Results and errors follow the same DataSet
    ''' contract as the get method.
    ''' </summary>
    Public Function F_SET_UPDATE_TBL_CORREOS(ByVal pID_CORREO As String, ByVal pID_TARJETA As String, ByVal pID_TIPO_PRODUCTO As String, ByVal pCR_NOMBRE As String, ByVal pCR_APEPAT As String, ByVal pCR_TELEFONO As String, ByVal pCR_MAIL As String, ByVal pCR_ASUNTO As String, ByVal pID_MENSAJE As String, ByVal pCR_USUARIO As String, ByVal pCR_STATUS As String, ByVal str_NombreDataBase As String) As DataSet
        Dim str_Resultado As String
        Dim Ds_Datos As New DataSet
        str_Resultado = ""
        ' This validator checks the union of the get and insert fields: record ID, all data
        ' fields, pCR_USUARIO up to 30 characters, and a nonzero numeric status.
        str_Resultado = Validar_Datos_Update_TBL_CORREOS(pID_CORREO, pID_TARJETA, pID_TIPO_PRODUCTO, pCR_NOMBRE, pCR_APEPAT, pCR_TELEFONO, pCR_MAIL, pCR_ASUNTO, pID_MENSAJE, pCR_USUARIO, pCR_STATUS)

        If str_Resultado = "" Then
            Try
                ' Eleven positional arguments whose order must match the procedure's parameter
                ' list. Here pCR_USUARIO also gets its single quotes doubled, while IDs and status
                ' pass unchanged because they were validated as numeric or "T".
                str_cadenaSQL = "SP_SET_UPDATE_TBL_CORREOS '" & pID_CORREO & "', '" & pID_TARJETA & "', '" & pID_TIPO_PRODUCTO & "', '" & Replace(pCR_NOMBRE, "'", "''") & "', '" & Replace(pCR_APEPAT, "'", "''") & "', '" & Replace(pCR_TELEFONO, "'", "''") & "', '" & Replace(pCR_MAIL, "'", "''") & "', '" & Replace(pCR_ASUNTO, "'", "''") & "', '" & pID_MENSAJE & "', '" & Replace(pCR_USUARIO, "'", "''") & "', '" & pCR_STATUS & "'"
                ' Updates go through M_Funciones.EjecutaQuerySQL rather than TraeDataSetSQL, with
                ' the same inputs. Its DataSet is returned unchanged.
                Ds_Datos = M_Funciones.EjecutaQuerySQL(str_cadenaSQL, str_NombreDataBase)
                Return Ds_Datos
            Catch ex As Exception
                str_mensaje = ex.Message
                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        Else
            Return FG_Validaciones.CreaDataSetError("0", str_Resultado)
        End If
    End Function

    ''' <summary>
    ''' Changes only the status of one TBL_CORREOS row, recording the user, through
    ''' SP_SET_UPDATE_TBL_CORREOS_UPDATE_STS. Only three values are validated and sent.
    ''' </summary>
    Public Function F_SET_UPDATE_STS_TBL_CORREOS(ByVal pID_CORREO As String, ByVal pCR_USUARIO As String, ByVal pCR_STATUS As String, ByVal str_NombreDataBase As String) As DataSet
        Dim str_Resultado As String
        Dim Ds_Datos As New DataSet
        str_Resultado = ""
        str_Resultado = Validar_Datos_Update_Sts_TBL_CORREOS(pID_CORREO, pCR_USUARIO, pCR_STATUS)

        If str_Resultado = "" Then
            Try
                ' Three positional arguments in the order ID, user, status. Only the user is free
                ' text, so only it has its quotes doubled.
                str_cadenaSQL = "SP_SET_UPDATE_TBL_CORREOS_STS '" & pID_CORREO & "', '" & Replace(pCR_USUARIO, "'", "''") & "', '" & pCR_STATUS & "' "
                Ds_Datos = M_Funciones.EjecutaQuerySQL(str_cadenaSQL, str_NombreDataBase)
                Return Ds_Datos
            Catch ex As Exception
                str_mensaje = ex.Message
                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        Else
            Return FG_Validaciones.CreaDataSetError("0", str_Resultado)
        End If
    End Function

    ''' <summary>
    ''' Each field gets a fixed list of independent checks, so one bad value can add several
    ''' messages. For example, pCR_NOMBRE = "0" adds both the text message and the zero message. A
    ''' Nothing argument passes the "T" test, then fails on a member call such as IndexOf or Length
    ''' and throws. The catch then returns only that exception's message, discarding messages
    ''' already collected.
    ''' </summary>
    Private Function Validar_Datos_Get_TBL_CORREOS(ByVal pID_CORREO As String, ByVal pID_TARJETA As String, ByVal pID_TIPO_PRODUCTO As String, ByVal pCR_NOMBRE As String, ByVal pCR_APEPAT As String, ByVal pCR_TELEFONO As String, ByVal pCR_MAIL As String, ByVal pCR_ASUNTO As String, ByVal pID_MENSAJE As String, ByVal pCR_STATUS As String) As String
        Dim str_Resultado As String
        str_Resultado = ""
        Try
            ' On each line the outer If guards the inner one, so an argument equal to "T" skips
            ' all of its checks. Only the exact strings "" and " " count as blank.
            If pID_CORREO <> "T" Then If pID_CORREO = "" Or pID_CORREO = " " Then str_Resultado += "El campo: pID_CORREO, no acepta valor blanco o espacio. <br>"
            ' ID rule: IsNumeric must be True. "abc" fails here and adds no other message, because
            ' Val("abc") is 0 and the text has no dot.
            If pID_CORREO <> "T" Then If IsNumeric(pID_CORREO) <> True Then str_Resultado += "El campo: pID_CORREO, solo se aceptan valores númericos. <br>"
            ' Zero is caught by exact text comparison, so only the string "0" itself produces this
            ' message.
            If pID_CORREO <> "T" Then If pID_CORREO = "0" Then str_Resultado += "El campo: pID_CORREO, no acepta valor CERO (0). <br>"
            ' Val reads the leading number, so "-3" gives -3 and adds the negative-value message.
            If pID_CORREO <> "T" Then If Val(pID_CORREO) < 0 Then str_Resultado += "El campo: pID_CORREO, no se aceptan valores negativos. <br>"
            ' The test is IndexOf > 0, so it triggers when a dot appears after the first
            ' character. For example, "12.5" gives index 2 and adds the decimal message.
            If pID_CORREO <> "T" Then If pID_CORREO.IndexOf(".", 0) > 0 Then str_Resultado += "El campo: pID_CORREO, no se aceptan valores decimales. <br>"
            ' The card ID follows the same five ID rules: non-blank, numeric, not "0", not
            ' negative, no dot after the first character.
            If pID_TARJETA <> "T" Then If pID_TARJETA = "" Or pID_TARJETA = " " Then str_Resultado += "El campo: pID_TARJETA, no acepta valor blanco o espacio. <br>"
            If pID_TARJETA <> "T" Then If IsNumeric(pID_TARJETA) <> True Then str_Resultado += "El campo: pID_TARJETA, solo se aceptan valores númericos. <br>"
            If pID_TARJETA <> "T" Then If pID_TARJETA = "0" Then str_Resultado += "El campo: pID_TARJETA, no acepta valor CERO (0). <br>"
            If pID_TARJETA <> "T" Then If Val(pID_TARJETA) < 0 Then str_Resultado += "El campo: pID_TARJETA, no se aceptan valores negativos. <br>"
            If pID_TARJETA <> "T" Then If pID_TARJETA.IndexOf(".", 0) > 0 Then str_Resultado += "El campo: pID_TARJETA, no se aceptan valores decimales. <br>"
            ' The product-type ID repeats the five ID rules unchanged.
            If pID_TIPO_PRODUCTO <> "T" Then If pID_TIPO_PRODUCTO = "" Or pID_TIPO_PRODUCTO = " " Then str_Resultado += "El campo: pID_TIPO_PRODUCTO, no acepta valor blanco o espacio. <br>"
            If pID_TIPO_PRODUCTO <> "T" Then If IsNumeric(pID_TIPO_PRODUCTO) <> True Then str_Resultado += "El campo: pID_TIPO_PRODUCTO, solo se aceptan valores númericos. <br>"
            If pID_TIPO_PRODUCTO <> "T" Then If pID_TIPO_PRODUCTO = "0" Then str_Resultado += "El campo: pID_TIPO_PRODUCTO, no acepta valor CERO (0). <br>"
            If pID_TIPO_PRODUCTO <> "T" Then If Val(pID_TIPO_PRODUCTO) < 0 Then str_Resultado += "El campo: pID_TIPO_PRODUCTO, no se aceptan valores negativos. <br>"
            If pID_TIPO_PRODUCTO <> "T" Then If pID_TIPO_PRODUCTO.IndexOf(".", 0) > 0 Then str_Resultado += "El campo: pID_TIPO_PRODUCTO, no se aceptan valores decimales. <br>"
            ' Text fields keep a different set of checks: non-blank, not numeric, not "0", and a
            ' maximum length.
            If pCR_NOMBRE <> "T" Then If pCR_NOMBRE = "" Or pCR_NOMBRE = " " Then str_Resultado += "El campo: pCR_NOMBRE, no acepta valor blanco o espacio. <br>"
            ' For text fields the numeric test is inverted, so a purely numeric value such as
            ' "123" is rejected with the text-only message.
            If pCR_NOMBRE <> "T" Then If IsNumeric(pCR_NOMBRE) = True Then str_Resultado += "El campo: pCR_NOMBRE, solo se aceptan valores texto. <br>"
            If pCR_NOMBRE <> "T" Then If pCR_NOMBRE = "0" Then str_Resultado += "El campo: pCR_NOMBRE, no acepta valor CERO (0). <br>"
            ' A name of 50 characters passes and 51 fails. The limit is counted in characters, not
            ' bytes.
            If pCR_NOMBRE <> "T" Then If pCR_NOMBRE.Length > 50 Then str_Resultado += "El campo: pCR_NOMBRE, supera la longitud permitida. Longitud Permitida: 50.<br>"
            If pCR_APEPAT <> "T" Then If pCR_APEPAT = "" Or pCR_APEPAT = " " Then str_Resultado += "El campo: pCR_APEPAT, no acepta valor blanco o espacio. <br>"
            If pCR_APEPAT <> "T" Then If IsNumeric(pCR_APEPAT) = True Then str_Resultado += "El campo: pCR_APEPAT, solo se aceptan valores texto. <br>"
            If pCR_APEPAT <> "T" Then If pCR_APEPAT = "0" Then str_Resultado += "El campo: pCR_APEPAT, no acepta valor CERO (0). <br>"
            ' The paternal surname allows up to 100 characters, twice the limit of the name.
            If pCR_APEPAT <> "T" Then If pCR_APEPAT.Length > 100 Then str_Resultado += "El campo: pCR_APEPAT, supera la longitud permitida. Longitud Permitida: 100.<br>"
            ' The telephone has no numeric or text test. Any value other than blank or "0" passes
            ' if it has at most 10 characters, so "1234567890" passes and an 11-character value
            ' fails.
            If pCR_TELEFONO <> "T" Then If pCR_TELEFONO = "" Or pCR_TELEFONO = " " Then str_Resultado += "El campo: pCR_TELEFONO, no acepta valor blanco o espacio. <br>"
            If pCR_TELEFONO <> "T" Then If pCR_TELEFONO = "0" Then str_Resultado += "El campo: pCR_TELEFONO, no acepta valor CERO (0). <br>"
            If pCR_TELEFONO <> "T" Then If pCR_TELEFONO.Length > 10 Then str_Resultado += "El campo: pCR_TELEFONO, supera la longitud permitida. Longitud Permitida: 10.<br>"
            ' The mail value is checked only as non-blank, non-numeric, not "0" and at most 50
            ' characters. There is no test of its format.
            If pCR_MAIL <> "T" Then If pCR_MAIL = "" Or pCR_MAIL = " " Then str_Resultado += "El campo: pCR_MAIL, no acepta valor blanco o espacio. <br>"
            If pCR_MAIL <> "T" Then If IsNumeric(pCR_MAIL) = True Then str_Resultado += "El campo: pCR_MAIL, solo se aceptan valores texto. <br>"
            If pCR_MAIL <> "T" Then If pCR_MAIL = "0" Then str_Resultado += "El campo: pCR_MAIL, no acepta valor CERO (0). <br>"
            If pCR_MAIL <> "T" Then If pCR_MAIL.Length > 50 Then str_Resultado += "El campo: pCR_MAIL, supera la longitud permitida. Longitud Permitida: 50.<br>"
            ' The subject follows the same four text rules with a 50-character limit.
            If pCR_ASUNTO <> "T" Then If pCR_ASUNTO = "" Or pCR_ASUNTO = " " Then str_Resultado += "El campo: pCR_ASUNTO, no acepta valor blanco o espacio. <br>"
            If pCR_ASUNTO <> "T" Then If IsNumeric(pCR_ASUNTO) = True Then str_Resultado += "El campo: pCR_ASUNTO, solo se aceptan valores texto. <br>"
            If pCR_ASUNTO <> "T" Then If pCR_ASUNTO = "0" Then str_Resultado += "El campo: pCR_ASUNTO, no acepta valor CERO (0). <br>"
            If pCR_ASUNTO <> "T" Then If pCR_ASUNTO.Length > 50 Then str_Resultado += "El campo: pCR_ASUNTO, supera la longitud permitida. Longitud Permitida: 50.<br>"
            ' The message ID is treated as an ID, with all five numeric rules.
            If pID_MENSAJE <> "T" Then If pID_MENSAJE = "" Or pID_MENSAJE = " " Then str_Resultado += "El campo: pID_MENSAJE, no acepta valor blanco o espacio. <br>"
            If pID_MENSAJE <> "T" Then If IsNumeric(pID_MENSAJE) <> True Then str_Resultado += "El campo: pID_MENSAJE, solo se aceptan valores númericos. <br>"
            If pID_MENSAJE <> "T" Then If pID_MENSAJE = "0" Then str_Resultado += "El campo: pID_MENSAJE, no acepta valor CERO (0). <br>"
            If pID_MENSAJE <> "T" Then If Val(pID_MENSAJE) < 0 Then str_Resultado += "El campo: pID_MENSAJE, no se aceptan valores negativos. <br>"
            If pID_MENSAJE <> "T" Then If pID_MENSAJE.IndexOf(".", 0) > 0 Then str_Resultado += "El campo: pID_MENSAJE, no se aceptan valores decimales. <br>"
            ' The status must be a positive whole number, so "1" passes while "0", "-1" and "1.5"
            ' each add a message.
            If pCR_STATUS <> "T" Then If pCR_STATUS = "" Or pCR_STATUS = " " Then str_Resultado += "El campo: pCR_STATUS, no acepta valor blanco o espacio. <br>"
            If pCR_STATUS <> "T" Then If IsNumeric(pCR_STATUS) <> True Then str_Resultado += "El campo: pCR_STATUS, solo se aceptan valores númericos. <br>"
            If pCR_STATUS <> "T" Then If pCR_STATUS = "0" Then str_Resultado += "El campo: pCR_STATUS, no acepta valor CERO (0). <br>"
            If pCR_STATUS <> "T" Then If Val(pCR_STATUS) < 0 Then str_Resultado += "El campo: pCR_STATUS, no se aceptan valores negativos. <br>"
            If pCR_STATUS <> "T" Then If pCR_STATUS.IndexOf(".", 0) > 0 Then str_Resultado += "El campo: pCR_STATUS, no se aceptan valores decimales. <br>"
            ' An empty string here means every checked field passed. It is the only value that
            ' lets F_GET_TBL_CORREOS run the query.
            Return str_Resultado
        Catch ex As Exception
            ' Any runtime error replaces everything collected so far. Because this text is
            ' non-empty, the caller still refuses to run the query.
            str_Resultado = ex.Message
            Return str_Resultado
        End Try
    End Function

    ''' <summary>
    ''' Validates insert input for TBL_CORREOS with the same per-field rules as the get validator.
    ''' It leaves out the record ID and status and adds pCR_USUARIO as a text field of up to 30
    ''' characters.
    ''' </summary>
    Private Function Validar_Datos_Insert_TBL_CORREOS(ByVal pID_TARJETA As String, ByVal pID_TIPO_PRODUCTO As String, ByVal pCR_NOMBRE As String, ByVal pCR_APEPAT As String, ByVal pCR_TELEFONO As String, ByVal pCR_MAIL As String, ByVal pCR_ASUNTO As String, ByVal pID_MENSAJE As String, ByVal pCR_USUARIO As String) As String
        Dim str_Resultado As String
        str_Resultado = ""
        Try
            ' A "T" still skips these checks, but the insert then sends the literal "T" to the
            ' procedure, where the Decimal product-type parameter cannot convert it.
            If pID_TARJETA <> "T" Then If pID_TARJETA = "" Or pID_TARJETA = " " Then str_Resultado += "El campo: pID_TARJETA, no acepta valor blanco o espacio. <br>"
            If pID_TARJETA <> "T" Then If IsNumeric(pID_TARJETA) <> True Then str_Resultado += "El campo: pID_TARJETA, solo se aceptan valores númericos. <br>"
            If pID_TARJETA <> "T" Then If pID_TARJETA = "0" Then str_Resultado += "El campo: pID_TARJETA, no acepta valor CERO (0). <br>"
            If pID_TARJETA <> "T" Then If Val(pID_TARJETA) < 0 Then str_Resultado += "El campo: pID_TARJETA, no se aceptan valores negativos. <br>"
            If pID_TARJETA <> "T" Then If pID_TARJETA.IndexOf(".", 0) > 0 Then str_Resultado += "El campo: pID_TARJETA, no se aceptan valores decimales. <br>"
            If pID_TIPO_PRODUCTO <> "T" Then If pID_TIPO_PRODUCTO = "" Or pID_TIPO_PRODUCTO = " " Then str_Resultado += "El campo: pID_TIPO_PRODUCTO, no acepta valor blanco o espacio. <br>"
            If pID_TIPO_PRODUCTO <> "T" Then If IsNumeric(pID_TIPO_PRODUCTO) <> True Then str_Resultado += "El campo: pID_TIPO_PRODUCTO, solo se aceptan valores númericos. <br>"
            If pID_TIPO_PRODUCTO <> "T" Then If pID_TIPO_PRODUCTO = "0" Then str_Resultado += "El campo: pID_TIPO_PRODUCTO, no acepta valor CERO (0). <br>"
            If pID_TIPO_PRODUCTO <> "T" Then If Val(pID_TIPO_PRODUCTO) < 0 Then str_Resultado += "El campo: pID_TIPO_PRODUCTO, no se aceptan valores negativos. <br>"
            If pID_TIPO_PRODUCTO <> "T" Then If pID_TIPO_PRODUCTO.IndexOf(".", 0) > 0 Then str_Resultado += "El campo: pID_TIPO_PRODUCTO, no se aceptan valores decimales. <br>"
            If pCR_NOMBRE <> "T" Then If pCR_NOMBRE = "" Or pCR_NOMBRE = " " Then str_Resultado += "El campo: pCR_NOMBRE, no acepta valor blanco o espacio. <br>"
            If pCR_NOMBRE <> "T" Then If IsNumeric(pCR_NOMBRE) = True Then str_Resultado += "El campo: pCR_NOMBRE, solo se aceptan valores texto. <br>"
            If pCR_NOMBRE <> "T" Then If pCR_NOMBRE = "0" Then str_Resultado += "El campo: pCR_NOMBRE, no acepta valor CERO (0). <br>"
            If pCR_NOMBRE <> "T" Then If pCR_NOMBRE.Length > 50 Then str_Resultado += "El campo: pCR_NOMBRE, supera la longitud permitida. Longitud Permitida: 50.<br>"
            If pCR_APEPAT <> "T" Then If pCR_APEPAT = "" Or pCR_APEPAT = " " Then str_Resultado += "El campo: pCR_APEPAT, no acepta valor blanco o espacio. <br>"
            If pCR_APEPAT <> "T" Then If IsNumeric(pCR_APEPAT) = True Then str_Resultado += "El campo: pCR_APEPAT, solo se aceptan valores texto. <br>"
            If pCR_APEPAT <> "T" Then If pCR_APEPAT = "0" Then str_Resultado += "El campo: pCR_APEPAT, no acepta valor CERO (0). <br>"
            If pCR_APEPAT <> "T" Then If pCR_APEPAT.Length > 100 Then str_Resultado += "El campo: pCR_APEPAT, supera la longitud permitida. Longitud Permitida: 100.<br>"
            If pCR_TELEFONO <> "T" Then If pCR_TELEFONO = "" Or pCR_TELEFONO = " " Then str_Resultado += "El campo: pCR_TELEFONO, no acepta valor blanco o espacio. <br>"
            If pCR_TELEFONO <> "T" Then If pCR_TELEFONO = "0" Then str_Resultado += "El campo: pCR_TELEFONO, no acepta valor CERO (0). <br>"
            If pCR_TELEFONO <> "T" Then If pCR_TELEFONO.Length > 10 Then str_Resultado += "El campo: pCR_TELEFONO, supera la longitud permitida. Longitud Permitida: 10.<br>"
            If pCR_MAIL <> "T" Then If pCR_MAIL = "" Or pCR_MAIL = " " Then str_Resultado += "El campo: pCR_MAIL, no acepta valor blanco o espacio. <br>"
            If pCR_MAIL <> "T" Then If IsNumeric(pCR_MAIL) = True Then str_Resultado += "El campo: pCR_MAIL, solo se aceptan valores texto. <br>"
            If pCR_MAIL <> "T" Then If pCR_MAIL = "0" Then str_Resultado += "El campo: pCR_MAIL, no acepta valor CERO (0). <br>"
            If pCR_MAIL <> "T" Then If pCR_MAIL.Length > 50 Then str_Resultado += "El campo: pCR_MAIL, supera la longitud permitida. Longitud Permitida: 50.<br>"
            If pCR_ASUNTO <> "T" Then If pCR_ASUNTO = "" Or pCR_ASUNTO = " " Then str_Resultado += "El campo: pCR_ASUNTO, no acepta valor blanco o espacio. <br>"
            If pCR_ASUNTO <> "T" Then If IsNumeric(pCR_ASUNTO) = True Then str_Resultado += "El campo: pCR_ASUNTO, solo se aceptan valores texto. <br>"
            If pCR_ASUNTO <> "T" Then If pCR_ASUNTO = "0" Then str_Resultado += "El campo: pCR_ASUNTO, no acepta valor CERO (0). <br>"
            If pCR_ASUNTO <> "T" Then If pCR_ASUNTO.Length > 50 Then str_Resultado += "El campo: pCR_ASUNTO, supera la longitud permitida. Longitud Permitida: 50.<br>"
            If pID_MENSAJE <> "T" Then If pID_MENSAJE = "" Or pID_MENSAJE = " " Then str_Resultado += "El campo: pID_MENSAJE, no acepta valor blanco o espacio. <br>"
            If pID_MENSAJE <> "T" Then If IsNumeric(pID_MENSAJE) <> True Then str_Resultado += "El campo: pID_MENSAJE, solo se aceptan valores númericos. <br>"
            If pID_MENSAJE <> "T" Then If pID_MENSAJE = "0" Then str_Resultado += "El campo: pID_MENSAJE, no acepta valor CERO (0). <br>"
            If pID_MENSAJE <> "T" Then If Val(pID_MENSAJE) < 0 Then str_Resultado += "El campo: pID_MENSAJE, no se aceptan valores negativos. <br>"
            If pID_MENSAJE <> "T" Then If pID_MENSAJE.IndexOf(".", 0) > 0 Then str_Resultado += "El campo: pID_MENSAJE, no se aceptan valores decimales. <br>"
            ' The user is treated as text: blank, numeric and "0" values are rejected.
            If pCR_USUARIO <> "T" Then If pCR_USUARIO = "" Or pCR_USUARIO = " " Then str_Resultado += "El campo: pCR_USUARIO, no acepta valor blanco o espacio. <br>"
            If pCR_USUARIO <> "T" Then If IsNumeric(pCR_USUARIO) = True Then str_Resultado += "El campo: pCR_USUARIO, solo se aceptan valores texto. <br>"
            If pCR_USUARIO <> "T" Then If pCR_USUARIO = "0" Then str_Resultado += "El campo: pCR_USUARIO, no acepta valor CERO (0). <br>"
            ' The user limit of 30 characters is well inside the parameter size of 100 used by the
            ' insert.
            If pCR_USUARIO <> "T" Then If pCR_USUARIO.Length > 30 Then str_Resultado += "El campo: pCR_USUARIO, supera la longitud permitida. Longitud Permitida: 30.<br>"

            ' An empty result lets F_SET_INSERT_TBL_CORREOS open the connection. Anything else is
            ' returned to its caller in place of an ID.
            Return str_Resultado
        Catch ex As Exception
            ' A crash in validation yields the exception message, which the insert method returns
            ' exactly as if it were a list of validation messages.
            str_Resultado = ex.Message
            Return str_Resultado
        End Try
    End Function

    ''' <summary>
    ''' Validates full-update input for TBL_CORREOS: the record ID, all data fields, the user and
    ''' the status. All use the same rules as the get and insert validators, so a value valid for
    ''' one path is valid for the others.
    ''' </summary>
    Private Function Validar_Datos_Update_TBL_CORREOS(ByVal pID_CORREO As String, ByVal pID_TARJETA As String, ByVal pID_TIPO_PRODUCTO As String, ByVal pCR_NOMBRE As String, ByVal pCR_APEPAT As String, ByVal pCR_TELEFONO As String, ByVal pCR_MAIL As String, ByVal pCR_ASUNTO As String, ByVal pID_MENSAJE As String, ByVal pCR_USUARIO As String, ByVal pCR_STATUS As String) As String
        Dim str_Resultado As String
        str_Resultado = ""
        Try
            ' The record ID must be a positive whole number unless it is "T". Which row is updated
            ' depends on this value reaching the procedure first.
            If pID_CORREO <> "T" Then If pID_CORREO = "" Or pID_CORREO = " " Then str_Resultado += "El campo: pID_CORREO, no acepta valor blanco o espacio. <br>"
            If pID_CORREO <> "T" Then If IsNumeric(pID_CORREO) <> True Then str_Resultado += "El campo: pID_CORREO, solo se aceptan valores númericos. <br>"
            If pID_CORREO <> "T" Then If pID_CORREO = "0" Then str_Resultado += "El campo: pID_CORREO, no acepta valor CERO (0). <br>"
            If pID_CORREO <> "T" Then If Val(pID_CORREO) < 0 Then str_Resultado += "El campo: pID_CORREO, no se aceptan valores negativos. <br>"
            If pID_CORREO <> "T" Then If pID_CORREO.IndexOf(".", 0) > 0 Then str_Resultado += "El campo: pID_CORREO, no se aceptan valores decimales. <br>"
            If pID_TARJETA <> "T" Then If pID_TARJETA = "" Or pID_TARJETA = " " Then str_Resultado += "El campo: pID_TARJETA, no acepta valor blanco o espacio. <br>"
            If pID_TARJETA <> "T" Then If IsNumeric(pID_TARJETA) <> True Then str_Resultado += "El campo: pID_TARJETA, solo se aceptan valores númericos. <br>"
            If pID_TARJETA <> "T" Then If pID_TARJETA = "0" Then str_Resultado += "El campo: pID_TARJETA, no acepta valor CERO (0). <br>"
            If pID_TARJETA <> "T" Then If Val(pID_TARJETA) < 0 Then str_Resultado += "El campo: pID_TARJETA, no se aceptan valores negativos. <br>"
            If pID_TARJETA <> "T" Then If pID_TARJETA.IndexOf(".", 0) > 0 Then str_Resultado += "El campo: pID_TARJETA, no se aceptan valores decimales. <br>"
            If pID_TIPO_PRODUCTO <> "T" Then If pID_TIPO_PRODUCTO = "" Or pID_TIPO_PRODUCTO = " " Then str_Resultado += "El campo: pID_TIPO_PRODUCTO, no acepta valor blanco o espacio. <br>"
            If pID_TIPO_PRODUCTO <> "T" Then If IsNumeric(pID_TIPO_PRODUCTO) <> True Then str_Resultado += "El campo: pID_TIPO_PRODUCTO, solo se aceptan valores númericos. <br>"
            If pID_TIPO_PRODUCTO <> "T" Then If pID_TIPO_PRODUCTO = "0" Then str_Resultado += "El campo: pID_TIPO_PRODUCTO, no acepta valor CERO (0). <br>"
            If pID_TIPO_PRODUCTO <> "T" Then If Val(pID_TIPO_PRODUCTO) < 0 Then str_Resultado += "El campo: pID_TIPO_PRODUCTO, no se aceptan valores negativos. <br>"
            If pID_TIPO_PRODUCTO <> "T" Then If pID_TIPO_PRODUCTO.IndexOf(".", 0) > 0 Then str_Resultado += "El campo: pID_TIPO_PRODUCTO, no se aceptan valores decimales. <br>"
            If pCR_NOMBRE <> "T" Then If pCR_NOMBRE = "" Or pCR_NOMBRE = " " Then str_Resultado += "El campo: pCR_NOMBRE, no acepta valor blanco o espacio. <br>"
            If pCR_NOMBRE <> "T" Then If IsNumeric(pCR_NOMBRE) = True Then str_Resultado += "El campo: pCR_NOMBRE, solo se aceptan valores texto. <br>"
            If pCR_NOMBRE <> "T" Then If pCR_NOMBRE = "0" Then str_Resultado += "El campo: pCR_NOMBRE, no acepta valor CERO (0). <br>"
            If pCR_NOMBRE <> "T" Then If pCR_NOMBRE.Length > 50 Then str_Resultado += "El campo: pCR_NOMBRE, supera la longitud permitida. Longitud Permitida: 50.<br>"
            If pCR_APEPAT <> "T" Then If pCR_APEPAT = "" Or pCR_APEPAT = " " Then str_Resultado += "El campo: pCR_APEPAT, no acepta valor blanco o espacio. <br>"
            If pCR_APEPAT <> "T" Then If IsNumeric(pCR_APEPAT) = True Then str_Resultado += "El campo: pCR_APEPAT, solo se aceptan valores texto. <br>"
            If pCR_APEPAT <> "T" Then If pCR_APEPAT = "0" Then str_Resultado += "El campo: pCR_APEPAT, no acepta valor CERO (0). <br>"
            If pCR_APEPAT <> "T" Then If pCR_APEPAT.Length > 100 Then str_Resultado += "El campo: pCR_APEPAT, supera la longitud permitida. Longitud Permitida: 100.<br>"
            If pCR_TELEFONO <> "T" Then If pCR_TELEFONO = "" Or pCR_TELEFONO = " " Then str_Resultado += "El campo: pCR_TELEFONO, no acepta valor blanco o espacio. <br>"
            If pCR_TELEFONO <> "T" Then If pCR_TELEFONO = "0" Then str_Resultado += "El campo: pCR_TELEFONO, no acepta valor CERO (0). <br>"
            If pCR_TELEFONO <> "T" Then If pCR_TELEFONO.Length > 10 Then str_Resultado += "El campo: pCR_TELEFONO, supera la longitud permitida. Longitud Permitida: 10.<br>"
            If pCR_MAIL <> "T" Then If pCR_MAIL = "" Or pCR_MAIL = " " Then str_Resultado += "El campo: pCR_MAIL, no acepta valor blanco o espacio. <br>"
            If pCR_MAIL <> "T" Then If IsNumeric(pCR_MAIL) = True Then str_Resultado += "El campo: pCR_MAIL, solo se aceptan valores texto. <br>"
            If pCR_MAIL <> "T" Then If pCR_MAIL = "0" Then str_Resultado += "El campo: pCR_MAIL, no acepta valor CERO (0). <br>"
            If pCR_MAIL <> "T" Then If pCR_MAIL.Length > 50 Then str_Resultado += "El campo: pCR_MAIL, supera la longitud permitida. Longitud Permitida: 50.<br>"
            If pCR_ASUNTO <> "T" Then If pCR_ASUNTO = "" Or pCR_ASUNTO = " " Then str_Resultado += "El campo: pCR_ASUNTO, no acepta valor blanco o espacio. <br>"
            If pCR_ASUNTO <> "T" Then If IsNumeric(pCR_ASUNTO) = True Then str_Resultado += "El campo: pCR_ASUNTO, solo se aceptan valores texto. <br>"
            If pCR_ASUNTO <> "T" Then If pCR_ASUNTO = "0" Then str_Resultado += "El campo: pCR_ASUNTO, no acepta valor CERO (0). <br>"
            If pCR_ASUNTO <> "T" Then If pCR_ASUNTO.Length > 50 Then str_Resultado += "El campo: pCR_ASUNTO, supera la longitud permitida. Longitud Permitida: 50.<br>"
            If pID_MENSAJE <> "T" Then If pID_MENSAJE = "" Or pID_MENSAJE = " " Then str_Resultado += "El campo: pID_MENSAJE, no acepta valor blanco o espacio. <br>"
            If pID_MENSAJE <> "T" Then If IsNumeric(pID_MENSAJE) <> True Then str_Resultado += "El campo: pID_MENSAJE, solo se aceptan valores númericos. <br>"
            If pID_MENSAJE <> "T" Then If pID_MENSAJE = "0" Then str_Resultado += "El campo: pID_MENSAJE, no acepta valor CERO (0). <br>"
            If pID_MENSAJE <> "T" Then If Val(pID_MENSAJE) < 0 Then str_Resultado += "El campo: pID_MENSAJE, no se aceptan valores negativos. <br>"
            If pID_MENSAJE <> "T" Then If pID_MENSAJE.IndexOf(".", 0) > 0 Then str_Resultado += "El campo: pID_MENSAJE, no se aceptan valores decimales. <br>"
            ' The user is checked as text of up to 30 characters, the same limit as in the insert
            ' validator.
            If pCR_USUARIO <> "T" Then If pCR_USUARIO = "" Or pCR_USUARIO = " " Then str_Resultado += "El campo: pCR_USUARIO, no acepta valor blanco o espacio. <br>"
            If pCR_USUARIO <> "T" Then If IsNumeric(pCR_USUARIO) = True Then str_Resultado += "El campo: pCR_USUARIO, solo se aceptan valores texto. <br>"
            If pCR_USUARIO <> "T" Then If pCR_USUARIO = "0" Then str_Resultado += "El campo: pCR_USUARIO, no acepta valor CERO (0). <br>"
            If pCR_USUARIO <> "T" Then If pCR_USUARIO.Length > 30 Then str_Resultado += "El campo: pCR_USUARIO, supera la longitud permitida. Longitud Permitida: 30.<br>"
            ' The status keeps the numeric ID rules, so it cannot be blank, text, zero, negative
            ' or contain a dot after the first character.
            If pCR_STATUS <> "T" Then If pCR_STATUS = "" Or pCR_STATUS = " " Then str_Resultado += "El campo: pCR_STATUS, no acepta valor blanco o espacio. <br>"
            If pCR_STATUS <> "T" Then If IsNumeric(pCR_STATUS) <> True Then str_Resultado += "El campo: pCR_STATUS, solo se aceptan valores númericos. <br>"
            If pCR_STATUS <> "T" Then If pCR_STATUS = "0" Then str_Resultado += "El campo: pCR_STATUS, no acepta valor CERO (0). <br>"
            If pCR_STATUS <> "T" Then If Val(pCR_STATUS) < 0 Then str_Resultado += "El campo: pCR_STATUS, no se aceptan valores negativos. <br>"
            If pCR_STATUS <> "T" Then If pCR_STATUS.IndexOf(".", 0) > 0 Then str_Resultado += "El campo: pCR_STATUS, no se aceptan valores decimales. <br>"
            ' An empty string is the only outcome that lets F_SET_UPDATE_TBL_CORREOS build and run
            ' its command.
            Return str_Resultado
        Catch ex As Exception
            str_Resultado = ex.Message
            Return str_Resultado
        End Try
    End Function

    ''' <summary>
    ''' Validates only the three values needed for a status change: the record ID as a positive
    ''' whole number, the user as text of at most 30 characters, and the status as a positive whole
    ''' number.
    ''' </summary>
    Private Function Validar_Datos_Update_Sts_TBL_CORREOS(ByVal pID_CORREO As String, ByVal pCR_USUARIO As String, ByVal pCR_STATUS As String) As String
        Dim str_Resultado As String
        str_Resultado = ""
        Try
            ' The ID checks match the full-update validator, so an ID accepted here is also
            ' accepted there.
            If pID_CORREO <> "T" Then If pID_CORREO = "" Or pID_CORREO = " " Then str_Resultado += "El campo: pID_CORREO, no acepta valor blanco o espacio. <br>"
            If pID_CORREO <> "T" Then If IsNumeric(pID_CORREO) <> True Then str_Resultado += "El campo: pID_CORREO, solo se aceptan valores númericos. <br>"
            If pID_CORREO <> "T" Then If pID_CORREO = "0" Then str_Resultado += "El campo: pID_CORREO, no acepta valor CERO (0). <br>"
            If pID_CORREO <> "T" Then If Val(pID_CORREO) < 0 Then str_Resultado += "El campo: pID_CORREO, no se aceptan valores negativos. <br>"
            If pID_CORREO <> "T" Then If pID_CORREO.IndexOf(".", 0) > 0 Then str_Resultado += "El campo: pID_CORREO, no se aceptan valores decimales. <br>"
            ' The user checks match the insert and full-update validators, including the
            ' 30-character limit.
            If pCR_USUARIO <> "T" Then If pCR_USUARIO = "" Or pCR_USUARIO = " " Then str_Resultado += "El campo: pCR_USUARIO, no acepta valor blanco o espacio. <br>"
            If pCR_USUARIO <> "T" Then If IsNumeric(pCR_USUARIO) = True Then str_Resultado += "El campo: pCR_USUARIO, solo se aceptan valores texto. <br>"
            If pCR_USUARIO <> "T" Then If pCR_USUARIO = "0" Then str_Resultado += "El campo: pCR_USUARIO, no acepta valor CERO (0). <br>"
            If pCR_USUARIO <> "T" Then If pCR_USUARIO.Length > 30 Then str_Resultado += "El campo: pCR_USUARIO, supera la longitud permitida. Longitud Permitida: 30.<br>"
            ' The status is validated exactly as in the full update, so "1" passes and "0" is
            ' refused.
            If pCR_STATUS <> "T" Then If pCR_STATUS = "" Or pCR_STATUS = " " Then str_Resultado += "El campo: pCR_STATUS, no acepta valor blanco o espacio. <br>"
            If pCR_STATUS <> "T" Then If IsNumeric(pCR_STATUS) <> True Then str_Resultado += "El campo: pCR_STATUS, solo se aceptan valores númericos. <br>"
            If pCR_STATUS <> "T" Then If pCR_STATUS = "0" Then str_Resultado += "El campo: pCR_STATUS, no acepta valor CERO (0). <br>"
            If pCR_STATUS <> "T" Then If Val(pCR_STATUS) < 0 Then str_Resultado += "El campo: pCR_STATUS, no se aceptan valores negativos. <br>"
            If pCR_STATUS <> "T" Then If pCR_STATUS.IndexOf(".", 0) > 0 Then str_Resultado += "El campo: pCR_STATUS, no se aceptan valores decimales. <br>"
            ' The empty result is what F_SET_UPDATE_STS_TBL_CORREOS tests before sending the three
            ' positional arguments.
            Return str_Resultado
        Catch ex As Exception
            str_Resultado = ex.Message
            Return str_Resultado
        End Try
    End Function
#End Region

#Region "TBL_CORREOS_INMUEBLE"
    ''' <summary>
    ''' Reads TBL_CORREOS_INMUEBLE rows through SP_GET_TBL_CORREOS_INMUEBLE, using the same
    ''' "T"-means-skip rule and the same error-DataSet contract as F_GET_TBL_CORREOS. The status
    ''' argument is spelled pCI_SATUS throughout this region.
    ''' </summary>
    Public Function F_GET_TBL_CORREOS_INMUEBLE(ByVal pID_CORREO_INMUEBLE As String, ByVal pID_CORREO As String, ByVal pID_TIPO_INMUEBLE As String, ByVal pCI_ENTIDAD_FEDERATIVA As String, ByVal pCI_SATUS As String, ByVal str_NombreDataBase As String) As DataSet
        Dim str_Resultado As String
        Dim Ds_Datos As New DataSet
        str_Resultado = ""
        str_Resultado = Validar_Datos_Get_TBL_CORREOS_INMUEBLE(pID_CORREO_INMUEBLE, pID_CORREO, pID_TIPO_INMUEBLE, pCI_ENTIDAD_FEDERATIVA, pCI_SATUS)

        If str_Resultado = "" Then
            Try
                ' Five positional arguments whose order must match the procedure. Only
                ' pCI_ENTIDAD_FEDERATIVA is free text and has its quotes doubled; the others have
                ' passed the numeric ID rules or are "T".
                str_cadenaSQL = "SP_GET_TBL_CORREOS_INMUEBLE '" & pID_CORREO_INMUEBLE & "', '" & pID_CORREO & "', '" & pID_TIPO_INMUEBLE & "', '" & Replace(pCI_ENTIDAD_FEDERATIVA, "'", "''") & "', '" & pCI_SATUS & "'"
                ' The DataSet from TraeDataSetSQL is returned unchanged. Errors from it end in the
                ' catch below as an error DataSet.
                Ds_Datos = M_Funciones.TraeDataSetSQL(str_cadenaSQL, str_NombreDataBase)
                Return Ds_Datos
            Catch ex As Exception
                str_mensaje = ex.Message
                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        Else
            Return FG_Validaciones.CreaDataSetError("0", str_Resultado)
        End If
    End Function

    ''' <summary>
    ''' Inserts a TBL_CORREOS_INMUEBLE row through SP_SET_INSERT_TBL_CORREOS_INMUEBLE with typed,
    ''' name-bound parameters. Like the other inserts, it returns a String that is either the new
    ''' ID, validation messages or an exception message.
    ''' </summary>
    Public Function F_SET_INSERT_TBL_CORREOS_INMUEBLE(ByVal pID_CORREO As String, ByVal pID_TIPO_INMUEBLE As String, ByVal pCI_ENTIDAD_FEDERATIVA As String, ByVal pCI_USUARIO As String, ByVal str_NombreDataBase As String) As String
        Dim str_Resultado As String
        Dim str_IdInsertado As String

        ' Created at declaration, so the catch can always call Close even if the constructor
        ' inside the Try throws.
        Dim cnx_conexion As New SqlClient.SqlConnection
        Dim cmm_comando As New SqlClient.SqlCommand
        Dim prm_parametros As New SqlClient.SqlParameter
        str_Resultado = ""
        str_IdInsertado = ""
        ' Validates the mail ID and property-type ID as positive whole numbers, the federal-entity
        ' field as text of at most 20 characters, and the user as text of at most 30.
        str_Resultado = Validar_Datos_Insert_TBL_CORREOS_INMUEBLE(pID_CORREO, pID_TIPO_INMUEBLE, pCI_ENTIDAD_FEDERATIVA, pCI_USUARIO)

        If str_Resultado = "" Then
            Try
                'Abre la conexion
                cnx_conexion = New SqlConnection(str_NombreDataBase)
                'Le indicamos cual va a ser el SP que va a utilizar
                cmm_comando = New SqlCommand("SP_SET_INSERT_TBL_CORREOS_INMUEBLE ", cnx_conexion)
                'Le indicamos que es un procedimiento almacenado
                cmm_comando.CommandType = CommandType.StoredProcedure

                'Creamos el parametro
                prm_parametros = New SqlParameter("@PIN_ID_CORREO", SqlDbType.NVarChar, 100)
                ' The mail ID is sent as NVarChar text even though the validator requires digits.
                prm_parametros.Direction = ParameterDirection.Input
                prm_parametros.Value = pID_CORREO
                cmm_comando.Parameters.Add(prm_parametros)

                ' Declared Decimal with a String value. "3" converts at execution, while the skip
                ' marker "T" cannot convert and ends in the catch with its exception message
                ' returned.
                prm_parametros = New SqlParameter("@PIN_ID_TIPO_INMUEBLE", SqlDbType.Decimal, 100)
                prm_parametros.Direction = ParameterDirection.Input
                prm_parametros.Value = pID_TIPO_INMUEBLE
                cmm_comando.Parameters.Add(prm_parametros)

                ' The validator's 20-character limit is well within the declared size of 100.
                prm_parametros = New SqlParameter("@PIN_CI_ENTIDAD_FEDERATIVA", SqlDbType.NVarChar, 100)
                prm_parametros.Direction = ParameterDirection.Input
                prm_parametros.Value = pCI_ENTIDAD_FEDERATIVA
                cmm_comando.Parameters.Add(prm_parametros)

                ' The user was limited to 30 characters by the validator.
                prm_parametros = New SqlParameter("@PIN_CI_USUARIO", SqlDbType.NVarChar, 100)
                prm_parametros.Direction = ParameterDirection.Input
                prm_parametros.Value = pCI_USUARIO
                cmm_comando.Parameters.Add(prm_parametros)

                ' Output-only parameter filled by the procedure with the new row's ID.
                prm_parametros = New SqlParameter("@POU_ID_CORREO_INMUEBLE", SqlDbType.NVarChar, 100)
                prm_parametros.Direction = ParameterDirection.Output
                cmm_comando.Parameters.Add(prm_parametros)

                ' Open, execute, close in sequence, so the connection is held only for this single
                ' call on the success path.
                cnx_conexion.Open()
                cmm_comando.ExecuteNonQuery()
                cnx_conexion.Close()
                ' Read after Close, which is valid because output values are populated when
                ' ExecuteNonQuery returns. A DBNull output becomes "".
                str_IdInsertado = Convert.ToString(cmm_comando.Parameters("@POU_ID_CORREO_INMUEBLE").Value)

                Return str_IdInsertado

            Catch ex As Exception
                ' Close on a connection that never opened does not throw, so this works whether
                ' the failure came before or after Open.
                cnx_conexion.Close()
                str_mensaje = ex.Message
                Return str_mensaje
            End Try
        Else
            ' The validation text, with its <br> separators, comes back in the same String that
            ' would carry the new ID.
            Return str_Resultado
        End If
    End Function

    ''' <summary>
    ''' Full update of a TBL_CORREOS_INMUEBLE row through SP_SET_UPDATE_TBL_CORREOS_INMUEBLE, with
    ''' results and errors returned as DataSets like the other update methods.
    ''' </summary>
    Public Function F_SET_UPDATE_TBL_CORREOS_INMUEBLE(ByVal pID_CORREO_INMUEBLE As String, ByVal pID_CORREO As String, ByVal pID_TIPO_INMUEBLE As String, ByVal pCI_ENTIDAD_FEDERATIVA As String, ByVal pCI_USUARIO As String, ByVal pCI_SATUS As String, ByVal str_NombreDataBase As String) As DataSet
        Dim str_Resultado As String
        Dim Ds_Datos As New DataSet
        str_Resultado = ""
        str_Resultado = Validar_Datos_Update_TBL_CORREOS_INMUEBLE(pID_CORREO_INMUEBLE, pID_CORREO, pID_TIPO_INMUEBLE, pCI_ENTIDAD_FEDERATIVA, pCI_USUARIO, pCI_SATUS)

        If str_Resultado = "" Then
            Try
                ' Six positional arguments in the order the procedure expects. Both text fields,
                ' the federal entity and the user, have their single quotes doubled.
                str_cadenaSQL = "SP_SET_UPDATE_TBL_CORREOS_INMUEBLE '" & pID_CORREO_INMUEBLE & "', '" & pID_CORREO & "', '" & pID_TIPO_INMUEBLE & "', '" & Replace(pCI_ENTIDAD_FEDERATIVA, "'", "''") & "', '" & Replace(pCI_USUARIO, "'", "''") & "', '" & pCI_SATUS & "'"
                ' EjecutaQuerySQL receives the command text and str_NombreDataBase. Its DataSet is
                ' returned unchanged.
                Ds_Datos = M_Funciones.EjecutaQuerySQL(str_cadenaSQL, str_NombreDataBase)
                Return Ds_Datos
            Catch ex As Exception
                str_mensaje = ex.Message
                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        Else
            Return FG_Validaciones.CreaDataSetError("0", str_Resultado)
        End If
    End Function

    ''' <summary>
    ''' Changes only the status of a TBL_CORREOS_INMUEBLE row, validating and sending just the ID,
    ''' the user and pCI_SATUS.
    ''' </summary>
    Public Function F_SET_UPDATE_STS_TBL_CORREOS_INMUEBLE(ByVal pID_CORREO_INMUEBLE As String, ByVal pCI_USUARIO As String, ByVal pCI_SATUS As String, ByVal str_NombreDataBase As String) As DataSet
        Dim str_Resultado As String
        Dim Ds_Datos As New DataSet
        str_Resultado = ""
        str_Resultado = Validar_Datos_Update_Sts_TBL_CORREOS_INMUEBLE(pID_CORREO_INMUEBLE, pCI_USUARIO, pCI_SATUS)

        If str_Resultado = "" Then
            Try
                ' Three positional arguments. The user is the only free text and the only one
                ' escaped.
                str_cadenaSQL = "SP_SET_UPDATE_TBL_CORREOS_INMUEBLE_STS '" & pID_CORREO_INMUEBLE & "', '" & Replace(pCI_USUARIO, "'", "''") & "', '" & pCI_SATUS & "' "
                Ds_Datos = M_Funciones.EjecutaQuerySQL(str_cadenaSQL, str_NombreDataBase)
                Return Ds_Datos
            Catch ex As Exception
                str_mensaje = ex.Message
                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        Else
            Return FG_Validaciones.CreaDataSetError("0", str_Resultado)
        End If
    End Function

    ''' <summary>
    ''' Validation for the TBL_CORREOS_INMUEBLE get. The three IDs and pCI_SATUS follow the numeric
    ''' ID rules, while pCI_ENTIDAD_FEDERATIVA follows the text rules with a 20-character limit. As
    ''' elsewhere, checks are independent and accumulate, and "T" skips a field entirely.
    ''' </summary>
    Private Function Validar_Datos_Get_TBL_CORREOS_INMUEBLE(ByVal pID_CORREO_INMUEBLE As String, ByVal pID_CORREO As String, ByVal pID_TIPO_INMUEBLE As String, ByVal pCI_ENTIDAD_FEDERATIVA As String, ByVal pCI_SATUS As String) As String
        Dim str_Resultado As String
        str_Resultado = ""
        Try
            ' The property-mail ID must be a positive whole number. For example, "7" passes, while
            ' "" adds both the blank and the numeric messages.
            If pID_CORREO_INMUEBLE <> "T" Then If pID_CORREO_INMUEBLE = "" Or pID_CORREO_INMUEBLE = " " Then str_Resultado += "El campo: pID_CORREO_INMUEBLE, no acepta valor blanco o espacio. <br>"
            If pID_CORREO_INMUEBLE <> "T" Then If IsNumeric(pID_CORREO_INMUEBLE) <> True Then str_Resultado += "El campo: pID_CORREO_INMUEBLE, solo se aceptan valores númericos. <br>"
            If pID_CORREO_INMUEBLE <> "T" Then If pID_CORREO_INMUEBLE = "0" Then str_Resultado += "El campo: pID_CORREO_INMUEBLE, no acepta valor CERO (0). <br>"
            If pID_CORREO_INMUEBLE <> "T" Then If Val(pID_CORREO_INMUEBLE) < 0 Then str_Resultado += "El campo: pID_CORREO_INMUEBLE, no se aceptan valores negativos. <br>"
            If pID_CORREO_INMUEBLE <> "T" Then If pID_CORREO_INMUEBLE.IndexOf(".", 0) > 0 Then str_Resultado += "El campo: pID_CORREO_INMUEBLE, no se aceptan valores decimales. <br>"
            ' The mail ID keeps the same five checks it has in the TBL_CORREOS validators.
            If pID_CORREO <> "T" Then If pID_CORREO = "" Or pID_CORREO = " " Then str_Resultado += "El campo: pID_CORREO, no acepta valor blanco o espacio. <br>"
            If pID_CORREO <> "T" Then If IsNumeric(pID_CORREO) <> True Then str_Resultado += "El campo: pID_CORREO, solo se aceptan valores númericos. <br>"
            If pID_CORREO <> "T" Then If pID_CORREO = "0" Then str_Resultado += "El campo: pID_CORREO, no acepta valor CERO (0). <br>"
            If pID_CORREO <> "T" Then If Val(pID_CORREO) < 0 Then str_Resultado += "El campo: pID_CORREO, no se aceptan valores negativos. <br>"
            If pID_CORREO <> "T" Then If pID_CORREO.IndexOf(".", 0) > 0 Then str_Resultado += "El campo: pID_CORREO, no se aceptan valores decimales. <br>"
            ' The property-type ID is an ID field: non-blank, numeric, nonzero, non-negative, with
            ' no dot after the first character.
            If pID_TIPO_INMUEBLE <> "T" Then If pID_TIPO_INMUEBLE = "" Or pID_TIPO_INMUEBLE = " " Then str_Resultado += "El campo: pID_TIPO_INMUEBLE, no acepta valor blanco o espacio. <br>"
            If pID_TIPO_INMUEBLE <> "T" Then If IsNumeric(pID_TIPO_INMUEBLE) <> True Then str_Resultado += "El campo: pID_TIPO_INMUEBLE, solo se aceptan valores númericos. <br>"
            If pID_TIPO_INMUEBLE <> "T" Then If pID_TIPO_INMUEBLE = "0" Then str_Resultado += "El campo: pID_TIPO_INMUEBLE, no acepta valor CERO (0). <br>"
            If pID_TIPO_INMUEBLE <> "T" Then If Val(pID_TIPO_INMUEBLE) < 0 Then str_Resultado += "El campo: pID_TIPO_INMUEBLE, no se aceptan valores negativos. <br>"
            If pID_TIPO_INMUEBLE <> "T" Then If pID_TIPO_INMUEBLE.IndexOf(".", 0) > 0 Then str_Resultado += "El campo: pID_TIPO_INMUEBLE, no se aceptan valores decimales. <br>"
            ' The federal-entity field is text. It is checked for blank, numeric content, "0" and
            ' a length of at most 20.
            If pCI_ENTIDAD_FEDERATIVA <> "T" Then If pCI_ENTIDAD_FEDERATIVA = "" Or pCI_ENTIDAD_FEDERATIVA = " " Then str_Resultado += "El campo: pCI_ENTIDAD_FEDERATIVA, no acepta valor blanco o espacio. <br>"
            ' A numeric value such as "14" is rejected here, so callers must pass a textual value
            ' rather than a numeric code.
            If pCI_ENTIDAD_FEDERATIVA <> "T" Then If IsNumeric(pCI_ENTIDAD_FEDERATIVA) = True Then str_Resultado += "El campo: pCI_ENTIDAD_FEDERATIVA, solo se aceptan valores texto. <br>"
            If pCI_ENTIDAD_FEDERATIVA <> "T" Then If pCI_ENTIDAD_FEDERATIVA = "0" Then str_Resultado += "El campo: pCI_ENTIDAD_FEDERATIVA, no acepta valor CERO (0). <br>"
            ' Twenty characters pass and 21 fail.
            If pCI_ENTIDAD_FEDERATIVA <> "T" Then If pCI_ENTIDAD_FEDERATIVA.Length > 20 Then str_Resultado += "El campo: pCI_ENTIDAD_FEDERATIVA, supera la longitud permitida. Longitud Permitida: 20.<br>"
            ' pCI_SATUS is validated as a positive whole number, just like the status fields of
            ' the other regions.
            If pCI_SATUS <> "T" Then If pCI_SATUS = "" Or pCI_SATUS = " " Then str_Resultado += "El campo: pCI_SATUS, no acepta valor blanco o espacio. <br>"
            If pCI_SATUS <> "T" Then If IsNumeric(pCI_SATUS) <> True Then str_Resultado += "El campo: pCI_SATUS, solo se aceptan valores númericos. <br>"
            If pCI_SATUS <> "T" Then If pCI_SATUS = "0" Then str_Resultado += "El campo: pCI_SATUS, no acepta valor CERO (0). <br>"
            If pCI_SATUS <> "T" Then If Val(pCI_SATUS) < 0 Then str_Resultado += "El campo: pCI_SATUS, no se aceptan valores negativos. <br>"
            If pCI_SATUS <> "T" Then If pCI_SATUS.IndexOf(".", 0) > 0 Then str_Resultado += "El campo: pCI_SATUS, no se aceptan valores decimales. <br>"
            ' Empty means valid. Any message stops F_GET_TBL_CORREOS_INMUEBLE from querying.
            Return str_Resultado
        Catch ex As Exception
            ' An exception replaces the accumulated messages with its own text, which still blocks
            ' the query.
            str_Resultado = ex.Message
            Return str_Resultado
        End Try
    End Function

    ''' <summary>
    ''' Validation for the TBL_CORREOS_INMUEBLE insert. Two IDs follow the numeric rules and two
    ''' text fields follow the text rules, with no record ID or status because the procedure
    ''' supplies the new ID.
    ''' </summary>
    Private Function Validar_Datos_Insert_TBL_CORREOS_INMUEBLE(ByVal pID_CORREO As String, ByVal pID_TIPO_INMUEBLE As String, ByVal pCI_ENTIDAD_FEDERATIVA As String, ByVal pCI_USUARIO As String) As String
        Dim str_Resultado As String
        str_Resultado = ""
        Try
            ' The mail ID must be a positive whole number before it is sent as NVarChar in the
            ' insert.
            If pID_CORREO <> "T" Then If pID_CORREO = "" Or pID_CORREO = " " Then str_Resultado += "El campo: pID_CORREO, no acepta valor blanco o espacio. <br>"
            If pID_CORREO <> "T" Then If IsNumeric(pID_CORREO) <> True Then str_Resultado += "El campo: pID_CORREO, solo se aceptan valores númericos. <br>"
            If pID_CORREO <> "T" Then If pID_CORREO = "0" Then str_Resultado += "El campo: pID_CORREO, no acepta valor CERO (0). <br>"
            If pID_CORREO <> "T" Then If Val(pID_CORREO) < 0 Then str_Resultado += "El campo: pID_CORREO, no se aceptan valores negativos. <br>"
            If pID_CORREO <> "T" Then If pID_CORREO.IndexOf(".", 0) > 0 Then str_Resultado += "El campo: pID_CORREO, no se aceptan valores decimales. <br>"
            ' The property-type ID must be a positive whole number, which is what lets its Decimal
            ' parameter convert at execution.
            If pID_TIPO_INMUEBLE <> "T" Then If pID_TIPO_INMUEBLE = "" Or pID_TIPO_INMUEBLE = " " Then str_Resultado += "El campo: pID_TIPO_INMUEBLE, no acepta valor blanco o espacio. <br>"
            If pID_TIPO_INMUEBLE <> "T" Then If IsNumeric(pID_TIPO_INMUEBLE) <> True Then str_Resultado += "El campo: pID_TIPO_INMUEBLE, solo se aceptan valores númericos. <br>"
            If pID_TIPO_INMUEBLE <> "T" Then If pID_TIPO_INMUEBLE = "0" Then str_Resultado += "El campo: pID_TIPO_INMUEBLE, no acepta valor CERO (0). <br>"
            If pID_TIPO_INMUEBLE <> "T" Then If Val(pID_TIPO_INMUEBLE) < 0 Then str_Resultado += "El campo: pID_TIPO_INMUEBLE, no se aceptan valores negativos. <br>"
            If pID_TIPO_INMUEBLE <> "T" Then If pID_TIPO_INMUEBLE.IndexOf(".", 0) > 0 Then str_Resultado += "El campo: pID_TIPO_INMUEBLE, no se aceptan valores decimales. <br>"
            ' The federal entity is limited to 20 characters of non-numeric text.
            If pCI_ENTIDAD_FEDERATIVA <> "T" Then If pCI_ENTIDAD_FEDERATIVA = "" Or pCI_ENTIDAD_FEDERATIVA = " " Then str_Resultado += "El campo: pCI_ENTIDAD_FEDERATIVA, no acepta valor blanco o espacio. <br>"
            If pCI_ENTIDAD_FEDERATIVA <> "T" Then If IsNumeric(pCI_ENTIDAD_FEDERATIVA) = True Then str_Resultado += "El campo: pCI_ENTIDAD_FEDERATIVA, solo se aceptan valores texto. <br>"
            If pCI_ENTIDAD_FEDERATIVA <> "T" Then If pCI_ENTIDAD_FEDERATIVA = "0" Then str_Resultado += "El campo: pCI_ENTIDAD_FEDERATIVA, no acepta valor CERO (0). <br>"
            If pCI_ENTIDAD_FEDERATIVA <> "T" Then If pCI_ENTIDAD_FEDERATIVA.Length > 20 Then str_Resultado += "El campo: pCI_ENTIDAD_FEDERATIVA, supera la longitud permitida. Longitud Permitida: 20.<br>"
            ' The user follows the same text rules and 30-character limit as in every other
            ' validator in this class.
            If pCI_USUARIO <> "T" Then If pCI_USUARIO = "" Or pCI_USUARIO = " " Then str_Resultado += "El campo: pCI_USUARIO, no acepta valor blanco o espacio. <br>"
            If pCI_USUARIO <> "T" Then If IsNumeric(pCI_USUARIO) = True Then str_Resultado += "El campo: pCI_USUARIO, solo se aceptan valores texto. <br>"
            If pCI_USUARIO <> "T" Then If pCI_USUARIO = "0" Then str_Resultado += "El campo: pCI_USUARIO, no acepta valor CERO (0). <br>"
            If pCI_USUARIO <> "T" Then If pCI_USUARIO.Length > 30 Then str_Resultado += "El campo: pCI_USUARIO, supera la longitud permitida. Longitud Permitida: 30.<br>"

            ' An empty result is what allows the insert to open a connection.
            Return str_Resultado
        Catch ex As Exception
            str_Resultado = ex.Message
            Return str_Resultado
        End Try
    End Function

    ''' <summary>
    ''' Validation for the full update of TBL_CORREOS_INMUEBLE. It covers all six fields with the
    ''' rules used by the get and insert validators, so the three paths accept the same values.
    ''' </summary>
    Private Function Validar_Datos_Update_TBL_CORREOS_INMUEBLE(ByVal pID_CORREO_INMUEBLE As String, ByVal pID_CORREO As String, ByVal pID_TIPO_INMUEBLE As String, ByVal pCI_ENTIDAD_FEDERATIVA As String, ByVal pCI_USUARIO As String, ByVal pCI_SATUS As String) As String
        Dim str_Resultado As String
        str_Resultado = ""
        Try
            ' The row ID is needed to identify the record to update. It follows the numeric ID
            ' rules unless it is "T".
            If pID_CORREO_INMUEBLE <> "T" Then If pID_CORREO_INMUEBLE = "" Or pID_CORREO_INMUEBLE = " " Then str_Resultado += "El campo: pID_CORREO_INMUEBLE, no acepta valor blanco o espacio. <br>"
            If pID_CORREO_INMUEBLE <> "T" Then If IsNumeric(pID_CORREO_INMUEBLE) <> True Then str_Resultado += "El campo: pID_CORREO_INMUEBLE, solo se aceptan valores númericos. <br>"
            If pID_CORREO_INMUEBLE <> "T" Then If pID_CORREO_INMUEBLE = "0" Then str_Resultado += "El campo: pID_CORREO_INMUEBLE, no acepta valor CERO (0). <br>"
            If pID_CORREO_INMUEBLE <> "T" Then If Val(pID_CORREO_INMUEBLE) < 0 Then str_Resultado += "El campo: pID_CORREO_INMUEBLE, no se aceptan valores negativos. <br>"
            If pID_CORREO_INMUEBLE <> "T" Then If pID_CORREO_INMUEBLE.IndexOf(".", 0) > 0 Then str_Resultado += "El campo: pID_CORREO_INMUEBLE, no se aceptan valores decimales. <br>"
            If pID_CORREO <> "T" Then If pID_CORREO = "" Or pID_CORREO = " " Then str_Resultado += "El campo: pID_CORREO, no acepta valor blanco o espacio. <br>"
            If pID_CORREO <> "T" Then If IsNumeric(pID_CORREO) <> True Then str_Resultado += "El campo: pID_CORREO, solo se aceptan valores númericos. <br>"
            If pID_CORREO <> "T" Then If pID_CORREO = "0" Then str_Resultado += "El campo: pID_CORREO, no acepta valor CERO (0). <br>"
            If pID_CORREO <> "T" Then If Val(pID_CORREO) < 0 Then str_Resultado += "El campo: pID_CORREO, no se aceptan valores negativos. <br>"
            If pID_CORREO <> "T" Then If pID_CORREO.IndexOf(".", 0) > 0 Then str_Resultado += "El campo: pID_CORREO, no se aceptan valores decimales. <br>"
            If pID_TIPO_INMUEBLE <> "T" Then If pID_TIPO_INMUEBLE = "" Or pID_TIPO_INMUEBLE = " " Then str_Resultado += "El campo: pID_TIPO_INMUEBLE, no acepta valor blanco o espacio. <br>"
            If pID_TIPO_INMUEBLE <> "T" Then If IsNumeric(pID_TIPO_INMUEBLE) <> True Then str_Resultado += "El campo: pID_TIPO_INMUEBLE, solo se aceptan valores númericos. <br>"
            If pID_TIPO_INMUEBLE <> "T" Then If pID_TIPO_INMUEBLE = "0" Then str_Resultado += "El campo: pID_TIPO_INMUEBLE, no acepta valor CERO (0). <br>"
            If pID_TIPO_INMUEBLE <> "T" Then If Val(pID_TIPO_INMUEBLE) < 0 Then str_Resultado += "El campo: pID_TIPO_INMUEBLE, no se aceptan valores negativos. <br>"
            If pID_TIPO_INMUEBLE <> "T" Then If pID_TIPO_INMUEBLE.IndexOf(".", 0) > 0 Then str_Resultado += "El campo: pID_TIPO_INMUEBLE, no se aceptan valores decimales. <br>"
            ' The federal entity keeps the text rules and 20-character limit.
            If pCI_ENTIDAD_FEDERATIVA <> "T" Then If pCI_ENTIDAD_FEDERATIVA = "" Or pCI_ENTIDAD_FEDERATIVA = " " Then str_Resultado += "El campo: pCI_ENTIDAD_FEDERATIVA, no acepta valor blanco o espacio. <br>"
            If pCI_ENTIDAD_FEDERATIVA <> "T" Then If IsNumeric(pCI_ENTIDAD_FEDERATIVA) = True Then str_Resultado += "El campo: pCI_ENTIDAD_FEDERATIVA, solo se aceptan valores texto. <br>"
            If pCI_ENTIDAD_FEDERATIVA <> "T" Then If pCI_ENTIDAD_FEDERATIVA = "0" Then str_Resultado += "El campo: pCI_ENTIDAD_FEDERATIVA, no acepta valor CERO (0). <br>"
            If pCI_ENTIDAD_FEDERATIVA <> "T" Then If pCI_ENTIDAD_FEDERATIVA.Length > 20 Then str_Resultado += "El campo: pCI_ENTIDAD_FEDERATIVA, supera la longitud permitida. Longitud Permitida: 20.<br>"
            ' The user keeps the text rules and 30-character limit.
            If pCI_USUARIO <> "T" Then If pCI_USUARIO = "" Or pCI_USUARIO = " " Then str_Resultado += "El campo: pCI_USUARIO, no acepta valor blanco o espacio. <br>"
            If pCI_USUARIO <> "T" Then If IsNumeric(pCI_USUARIO) = True Then str_Resultado += "El campo: pCI_USUARIO, solo se aceptan valores texto. <br>"
            If pCI_USUARIO <> "T" Then If pCI_USUARIO = "0" Then str_Resultado += "El campo: pCI_USUARIO, no acepta valor CERO (0). <br>"
            If pCI_USUARIO <> "T" Then If pCI_USUARIO.Length > 30 Then str_Resultado += "El campo: pCI_USUARIO, supera la longitud permitida. Longitud Permitida: 30.<br>"
            ' The status must be a positive whole number, so "2" passes and "0" or "-2" do not.
            If pCI_SATUS <> "T" Then If pCI_SATUS = "" Or pCI_SATUS = " " Then str_Resultado += "El campo: pCI_SATUS, no acepta valor blanco o espacio. <br>"
            If pCI_SATUS <> "T" Then If IsNumeric(pCI_SATUS) <> True Then str_Resultado += "El campo: pCI_SATUS, solo se aceptan valores númericos. <br>"
            If pCI_SATUS <> "T" Then If pCI_SATUS = "0" Then str_Resultado += "El campo: pCI_SATUS, no acepta valor CERO (0). <br>"
            If pCI_SATUS <> "T" Then If Val(pCI_SATUS) < 0 Then str_Resultado += "El campo: pCI_SATUS, no se aceptan valores negativos. <br>"
            If pCI_SATUS <> "T" Then If pCI_SATUS.IndexOf(".", 0) > 0 Then str_Resultado += "El campo: pCI_SATUS, no se aceptan valores decimales. <br>"
            ' An empty string allows F_SET_UPDATE_TBL_CORREOS_INMUEBLE to build its six positional
            ' arguments.
            Return str_Resultado
        Catch ex As Exception
            str_Resultado = ex.Message
            Return str_Resultado
        End Try
    End Function

    ''' <summary>
    ''' Validation for the TBL_CORREOS_INMUEBLE status change: the row ID, the user and pCI_SATUS,
    ''' each with the same rules as in the full update.
    ''' </summary>
    Private Function Validar_Datos_Update_Sts_TBL_CORREOS_INMUEBLE(ByVal pID_CORREO_INMUEBLE As String, ByVal pCI_USUARIO As String, ByVal pCI_SATUS As String) As String
        Dim str_Resultado As String
        str_Resultado = ""
        Try
            ' Five numeric ID checks on the row ID, identical to the full-update validator.
            If pID_CORREO_INMUEBLE <> "T" Then If pID_CORREO_INMUEBLE = "" Or pID_CORREO_INMUEBLE = " " Then str_Resultado += "El campo: pID_CORREO_INMUEBLE, no acepta valor blanco o espacio. <br>"
            If pID_CORREO_INMUEBLE <> "T" Then If IsNumeric(pID_CORREO_INMUEBLE) <> True Then str_Resultado += "El campo: pID_CORREO_INMUEBLE, solo se aceptan valores númericos. <br>"
            If pID_CORREO_INMUEBLE <> "T" Then If pID_CORREO_INMUEBLE = "0" Then str_Resultado += "El campo: pID_CORREO_INMUEBLE, no acepta valor CERO (0). <br>"
            If pID_CORREO_INMUEBLE <> "T" Then If Val(pID_CORREO_INMUEBLE) < 0 Then str_Resultado += "El campo: pID_CORREO_INMUEBLE, no se aceptan valores negativos. <br>"
            If pID_CORREO_INMUEBLE <> "T" Then If pID_CORREO_INMUEBLE.IndexOf(".", 0) > 0 Then str_Resultado += "El campo: pID_CORREO_INMUEBLE, no se aceptan valores decimales. <br>"
            ' The user must be non-numeric text of at most 30 characters.
            If pCI_USUARIO <> "T" Then If pCI_USUARIO = "" Or pCI_USUARIO = " " Then str_Resultado += "El campo: pCI_USUARIO, no acepta valor blanco o espacio. <br>"
            If pCI_USUARIO <> "T" Then If IsNumeric(pCI_USUARIO) = True Then str_Resultado += "El campo: pCI_USUARIO, solo se aceptan valores texto. <br>"
            If pCI_USUARIO <> "T" Then If pCI_USUARIO = "0" Then str_Resultado += "El campo: pCI_USUARIO, no acepta valor CERO (0). <br>"
            If pCI_USUARIO <> "T" Then If pCI_USUARIO.Length > 30 Then str_Resultado += "El campo: pCI_USUARIO, supera la longitud permitida. Longitud Permitida: 30.<br>"
            ' The status must be numeric, nonzero, non-negative and have no dot after the first
            ' character.
            If pCI_SATUS <> "T" Then If pCI_SATUS = "" Or pCI_SATUS = " " Then str_Resultado += "El campo: pCI_SATUS, no acepta valor blanco o espacio. <br>"
            If pCI_SATUS <> "T" Then If IsNumeric(pCI_SATUS) <> True Then str_Resultado += "El campo: pCI_SATUS, solo se aceptan valores númericos. <br>"
            If pCI_SATUS <> "T" Then If pCI_SATUS = "0" Then str_Resultado += "El campo: pCI_SATUS, no acepta valor CERO (0). <br>"
            If pCI_SATUS <> "T" Then If Val(pCI_SATUS) < 0 Then str_Resultado += "El campo: pCI_SATUS, no se aceptan valores negativos. <br>"
            If pCI_SATUS <> "T" Then If pCI_SATUS.IndexOf(".", 0) > 0 Then str_Resultado += "El campo: pCI_SATUS, no se aceptan valores decimales. <br>"
            ' An empty result allows SP_SET_UPDATE_TBL_CORREOS_INMUEBLE_STS to run.
            Return str_Resultado
        Catch ex As Exception
            str_Resultado = ex.Message
            Return str_Resultado
        End Try
    End Function
#End Region

#Region "TBL_CORREOS_VEHICULO"
    ''' <summary>
    ''' Reads TBL_CORREOS_VEHICULO rows through SP_GET_TBL_CORREOS_VEHICULO. All five filters are
    ''' ID-style values, so after validation each is either "T" or has passed the numeric rules.
    ''' Failures come back as an error DataSet with code "0".
    ''' </summary>
    Public Function F_GET_TBL_CORREOS_VEHICULO(ByVal pID_CORREO_AUTO As String, ByVal pID_CORREO As String, ByVal pID_MARCA As String, ByVal pID_MODELO As String, ByVal pCA_STATUS As String, ByVal str_NombreDataBase As String) As DataSet
        Dim str_Resultado As String
        Dim Ds_Datos As New DataSet
        str_Resultado = ""
        str_Resultado = Validar_Datos_Get_TBL_CORREOS_VEHICULO(pID_CORREO_AUTO, pID_CORREO, pID_MARCA, pID_MODELO, pCA_STATUS)

        If str_Resultado = "" Then
            Try
                ' No argument is escaped here because none of the five is a free-text field. The
                ' positional order must still match the procedure's parameter list.
                str_cadenaSQL = "SP_GET_TBL_CORREOS_VEHICULO '" & pID_CORREO_AUTO & "', '" & pID_CORREO & "', '" & pID_MARCA & "', '" & pID_MODELO & "', '" & pCA_STATUS & "'"
                ' The DataSet from TraeDataSetSQL goes back to the caller as it is.
                Ds_Datos = M_Funciones.TraeDataSetSQL(str_cadenaSQL, str_NombreDataBase)
                Return Ds_Datos
            Catch ex As Exception
                str_mensaje = ex.Message
                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        Else
            Return FG_Validaciones.CreaDataSetError("0", str_Resultado)
        End If
    End Function

    Public Function F_SET_INSERT_TBL_CORREOS_VEHICULO(ByVal pID_CORREO As String, ByVal pID_MARCA As String, ByVal pID_MODELO As String, ByVal pCA_USUARIO As String, ByVal str_NombreDataBase As String) As String
        Dim str_Resultado As String
        Dim str_IdInsertado As String

        ' Created at declaration so that Close in the catch always has an object, even if the
        ' connection constructor in the Try throws.
        Dim cnx_conexion As New SqlClient.SqlConnection
        Dim cmm_comando As New SqlClient.SqlCommand
        Dim prm_parametros As New SqlClient.SqlParameter
        str_Resultado = ""
        str_IdInsertado = ""
        ' Validates the mail, brand and model IDs as positive whole numbers and the user as text
        ' of at most 30 characters.
        str_Resultado = Validar_Datos_Insert_TBL_CORREOS_VEHICULO(pID_CORREO, pID_MARCA, pID_MODELO, pCA_USUARIO)

        If str_Resultado = "" Then
            Try
                'Abre la conexion
                cnx_conexion = New SqlConnection(str_NombreDataBase)
                'Le indicamos cual va a ser el SP que va a utilizar
                cmm_comando = New SqlCommand("SP_SET_INSERT_TBL_CORREOS_VEHICULO ", cnx_conexion)
                'Le indicamos que es un procedimiento almacenado
                cmm_comando.CommandType = CommandType.StoredProcedure

                'Creamos el parametro
                prm_parametros = New SqlParameter("@PIN_ID_CORREO", SqlDbType.NVarChar, 100)
                prm_parametros.Direction = ParameterDirection.Input
                ' The mail ID is passed as text even though the validator required digits.
                prm_parametros.Value = pID_CORREO
                cmm_comando.Parameters.Add(prm_parametros)

                ' The brand ID is declared Decimal with a String value that converts at execution.
                ' "T" would skip validation but then fail here, and that exception's message would
                ' be returned.
                prm_parametros = New SqlParameter("@PIN_ID_MARCA", SqlDbType.Decimal, 100)
                prm_parametros.Direction = ParameterDirection.Input
                prm_parametros.Value = pID_MARCA
                cmm_comando.Parameters.Add(prm_parametros)

                ' The model ID is declared Decimal like the brand, with the same conversion at
                ' execution time.
                prm_parametros = New SqlParameter("@PIN_ID_MODELO", SqlDbType.Decimal, 100)
                prm_parametros.Direction = ParameterDirection.Input
                prm_parametros.Value = pID_MODELO
                cmm_comando.Parameters.Add(prm_parametros)

                ' The user was limited to 30 characters by the validator, well within the declared
                ' size of 100.
                prm_parametros = New SqlParameter("@PIN_CA_USUARIO", SqlDbType.NVarChar, 100)
                prm_parametros.Direction = ParameterDirection.Input
                prm_parametros.Value = pCA_USUARIO
                cmm_comando.Parameters.Add(prm_parametros)

                ' Output-only parameter that the procedure fills with the new row's ID.
                prm_parametros = New SqlParameter("@POU_ID_CORREO_AUTO", SqlDbType.NVarChar, 100)
                prm_parametros.Direction = ParameterDirection.Output
                cmm_comando.Parameters.Add(prm_parametros)

                ' The connection is open only for the duration of this single call on the success
                ' path.
                cnx_conexion.Open()
                cmm_comando.ExecuteNonQuery()
                cnx_conexion.Close()
                ' Read after Close, which works because output values are set when ExecuteNonQuery
                ' returns. A DBNull output gives "".
                str_IdInsertado = Convert.ToString(cmm_comando.Parameters("@POU_ID_CORREO_AUTO").Value)

                Return str_IdInsertado

            Catch ex As Exception
                ' Closing a connection that never opened does not throw, so this covers failures
                ' both before and after Open.
                cnx_conexion.Close()
                str_mensaje = ex.Message
                Return str_mensaje
            End Try
        Else
            ' The validation messages are returned in the slot that would otherwise hold the new
            ' ID.
            Return str_Resultado
        End If
    End Function

    ''' <summary>
    ''' Full update of a TBL_CORREOS_VEHICULO row through SP_SET_UPDATE_TBL_CORREOS_VEHICULO, with
    ''' the same DataSet result and error contract as the other updates.
    ''' </summary>
    Public Function F_SET_UPDATE_TBL_CORREOS_VEHICULO(ByVal pID_CORREO_AUTO As String, ByVal pID_CORREO As String, ByVal pID_MARCA As String, ByVal pID_MODELO As String, ByVal pCA_USUARIO As String, ByVal pCA_STATUS As String, ByVal str_NombreDataBase As String) As DataSet
        Dim str_Resultado As String
        Dim Ds_Datos As New DataSet
        str_Resultado = ""
        str_Resultado = Validar_Datos_Update_TBL_CORREOS_VEHICULO(pID_CORREO_AUTO, pID_CORREO, pID_MARCA, pID_MODELO, pCA_USUARIO, pCA_STATUS)

        If str_Resultado = "" Then
            Try
                ' Six positional arguments in procedure order. Only pCA_USUARIO has its quotes
                ' doubled, because every other argument passed the numeric rules or is "T".
                str_cadenaSQL = "SP_SET_UPDATE_TBL_CORREOS_VEHICULO '" & pID_CORREO_AUTO & "', '" & pID_CORREO & "', '" & pID_MARCA & "', '" & pID_MODELO & "', '" & Replace(pCA_USUARIO, "'", "''") & "', '" & pCA_STATUS & "'"
                ' The DataSet from EjecutaQuerySQL is returned unchanged.
                Ds_Datos = M_Funciones.EjecutaQuerySQL(str_cadenaSQL, str_NombreDataBase)
                Return Ds_Datos
            Catch ex As Exception
                str_mensaje = ex.Message
                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        Else
            Return FG_Validaciones.CreaDataSetError("0", str_Resultado)
        End If
    End Function

    ''' <summary>
    ''' Changes only the status of a TBL_CORREOS_VEHICULO row, validating and sending the ID, the
    ''' user and the status.
    ''' </summary>
    Public Function F_SET_UPDATE_STS_TBL_CORREOS_VEHICULO(ByVal pID_CORREO_AUTO As String, ByVal pCA_USUARIO As String, ByVal pCA_STATUS As String, ByVal str_NombreDataBase As String) As DataSet
        Dim str_Resultado As String
        Dim Ds_Datos As New DataSet
        str_Resultado = ""
        str_Resultado = Validar_Datos_Update_Sts_TBL_CORREOS_VEHICULO(pID_CORREO_AUTO, pCA_USUARIO, pCA_STATUS)

        If str_Resultado = "" Then
            Try
                ' Three positional arguments in the order ID, user, status, with the user escaped.
                str_cadenaSQL = "SP_SET_UPDATE_TBL_CORREOS_VEHICULO_STS '" & pID_CORREO_AUTO & "', '" & Replace(pCA_USUARIO, "'", "''") & "', '" & pCA_STATUS & "' "
                Ds_Datos = M_Funciones.EjecutaQuerySQL(str_cadenaSQL, str_NombreDataBase)
                Return Ds_Datos
            Catch ex As Exception
                str_mensaje = ex.Message
                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        Else
            Return FG_Validaciones.CreaDataSetError("0", str_Resultado)
        End If
    End Function

    ''' <summary>
    ''' Validation for the TBL_CORREOS_VEHICULO get. All five fields, including status, follow the
    ''' numeric ID rules, and "T" skips a field. Messages accumulate unless an exception replaces
    ''' them.
    ''' </summary>
    Private Function Validar_Datos_Get_TBL_CORREOS_VEHICULO(ByVal pID_CORREO_AUTO As String, ByVal pID_CORREO As String, ByVal pID_MARCA As String, ByVal pID_MODELO As String, ByVal pCA_STATUS As String) As String
        Dim str_Resultado As String
        str_Resultado = ""
        Try
            ' The vehicle-mail ID must be a positive whole number. "5" passes; "5.0" adds the
            ' decimal message because its dot is at index 1.
            If pID_CORREO_AUTO <> "T" Then If pID_CORREO_AUTO = "" Or pID_CORREO_AUTO = " " Then str_Resultado += "El campo: pID_CORREO_AUTO, no acepta valor blanco o espacio. <br>"
            If pID_CORREO_AUTO <> "T" Then If IsNumeric(pID_CORREO_AUTO) <> True Then str_Resultado += "El campo: pID_CORREO_AUTO, solo se aceptan valores númericos. <br>"
            If pID_CORREO_AUTO <> "T" Then If pID_CORREO_AUTO = "0" Then str_Resultado += "El campo: pID_CORREO_AUTO, no acepta valor CERO (0). <br>"
            If pID_CORREO_AUTO <> "T" Then If Val(pID_CORREO_AUTO) < 0 Then str_Resultado += "El campo: pID_CORREO_AUTO, no se aceptan valores negativos. <br>"
            If pID_CORREO_AUTO <> "T" Then If pID_CORREO_AUTO.IndexOf(".", 0) > 0 Then str_Resultado += "El campo: pID_CORREO_AUTO, no se aceptan valores decimales. <br>"
            ' The mail ID keeps its usual five checks.
            If pID_CORREO <> "T" Then If pID_CORREO = "" Or pID_CORREO = " " Then str_Resultado += "El campo: pID_CORREO, no acepta valor blanco o espacio. <br>"
            If pID_CORREO <> "T" Then If IsNumeric(pID_CORREO) <> True Then str_Resultado += "El campo: pID_CORREO, solo se aceptan valores númericos. <br>"
            If pID_CORREO <> "T" Then If pID_CORREO = "0" Then str_Resultado += "El campo: pID_CORREO, no acepta valor CERO (0). <br>"
            If pID_CORREO <> "T" Then If Val(pID_CORREO) < 0 Then str_Resultado += "El campo: pID_CORREO, no se aceptan valores negativos. <br>"
            If pID_CORREO <> "T" Then If pID_CORREO.IndexOf(".", 0) > 0 Then str_Resultado += "El campo: pID_CORREO, no se aceptan valores decimales. <br>"
            ' The brand ID must be a positive whole number, which is also what its Decimal insert
            ' parameter needs.
            If pID_MARCA <> "T" Then If pID_MARCA = "" Or pID_MARCA = " " Then str_Resultado += "El campo: pID_MARCA, no acepta valor blanco o espacio. <br>"
            If pID_MARCA <> "T" Then If IsNumeric(pID_MARCA) <> True Then str_Resultado += "El campo: pID_MARCA, solo se aceptan valores númericos. <br>"
            If pID_MARCA <> "T" Then If pID_MARCA = "0" Then str_Resultado += "El campo: pID_MARCA, no acepta valor CERO (0). <br>"
            If pID_MARCA <> "T" Then If Val(pID_MARCA) < 0 Then str_Resultado += "El campo: pID_MARCA, no se aceptan valores negativos. <br>"
            If pID_MARCA <> "T" Then If pID_MARCA.IndexOf(".", 0) > 0 Then str_Resultado += "El campo: pID_MARCA, no se aceptan valores decimales. <br>"
            ' The model ID follows the same five rules as the brand.
            If pID_MODELO <> "T" Then If pID_MODELO = "" Or pID_MODELO = " " Then str_Resultado += "El campo: pID_MODELO, no acepta valor blanco o espacio. <br>"
            If pID_MODELO <> "T" Then If IsNumeric(pID_MODELO) <> True Then str_Resultado += "El campo: pID_MODELO, solo se aceptan valores númericos. <br>"
            If pID_MODELO <> "T" Then If pID_MODELO = "0" Then str_Resultado += "El campo: pID_MODELO, no acepta valor CERO (0). <br>"
            If pID_MODELO <> "T" Then If Val(pID_MODELO) < 0 Then str_Resultado += "El campo: pID_MODELO, no se aceptan valores negativos. <br>"
            If pID_MODELO <> "T" Then If pID_MODELO.IndexOf(".", 0) > 0 Then str_Resultado += "El campo: pID_MODELO, no se aceptan valores decimales. <br>"
            ' The status must be numeric and greater than zero with no dot after the first
            ' character.
            If pCA_STATUS <> "T" Then If pCA_STATUS = "" Or pCA_STATUS = " " Then str_Resultado += "El campo: pCA_STATUS, no acepta valor blanco o espacio. <br>"
            If pCA_STATUS <> "T" Then If IsNumeric(pCA_STATUS) <> True Then str_Resultado += "El campo: pCA_STATUS, solo se aceptan valores númericos. <br>"
            If pCA_STATUS <> "T" Then If pCA_STATUS = "0" Then str_Resultado += "El campo: pCA_STATUS, no acepta valor CERO (0). <br>"
            If pCA_STATUS <> "T" Then If Val(pCA_STATUS) < 0 Then str_Resultado += "El campo: pCA_STATUS, no se aceptan valores negativos. <br>"
            If pCA_STATUS <> "T" Then If pCA_STATUS.IndexOf(".", 0) > 0 Then str_Resultado += "El campo: pCA_STATUS, no se aceptan valores decimales. <br>"
            ' An empty result lets F_GET_TBL_CORREOS_VEHICULO run its query.
            Return str_Resultado
        Catch ex As Exception
            ' An exception's message replaces the accumulated text and still blocks the query.
            str_Resultado = ex.Message
            Return str_Resultado
        End Try
    End Function

    ''' <summary>
    ''' Validation for the TBL_CORREOS_VEHICULO insert: three IDs with the numeric rules and the
    ''' user with the text rules. There is no row ID or status, because the procedure returns the
    ''' ID.
    ''' </summary>
    Private Function Validar_Datos_Insert_TBL_CORREOS_VEHICULO(ByVal pID_CORREO As String, ByVal pID_MARCA As String, ByVal pID_MODELO As String, ByVal pCA_USUARIO As String) As String
        Dim str_Resultado As String
        str_Resultado = ""
        Try
            ' The mail ID must be a positive whole number before the insert sends it.
            If pID_CORREO <> "T" Then If pID_CORREO = "" Or pID_CORREO = " " Then str_Resultado += "El campo: pID_CORREO, no acepta valor blanco o espacio. <br>"
            If pID_CORREO <> "T" Then If IsNumeric(pID_CORREO) <> True Then str_Resultado += "El campo: pID_CORREO, solo se aceptan valores númericos. <br>"
            If pID_CORREO <> "T" Then If pID_CORREO = "0" Then str_Resultado += "El campo: pID_CORREO, no acepta valor CERO (0). <br>"
            If pID_CORREO <> "T" Then If Val(pID_CORREO) < 0 Then str_Resultado += "El campo: pID_CORREO, no se aceptan valores negativos. <br>"
            If pID_CORREO <> "T" Then If pID_CORREO.IndexOf(".", 0) > 0 Then str_Resultado += "El campo: pID_CORREO, no se aceptan valores decimales. <br>"
            ' Brand and model must both be positive whole numbers so their Decimal parameters can
            ' convert.
            If pID_MARCA <> "T" Then If pID_MARCA = "" Or pID_MARCA = " " Then str_Resultado += "El campo: pID_MARCA, no acepta valor blanco o espacio. <br>"
            If pID_MARCA <> "T" Then If IsNumeric(pID_MARCA) <> True Then str_Resultado += "El campo: pID_MARCA, solo se aceptan valores númericos. <br>"
            If pID_MARCA <> "T" Then If pID_MARCA = "0" Then str_Resultado += "El campo: pID_MARCA, no acepta valor CERO (0). <br>"
            If pID_MARCA <> "T" Then If Val(pID_MARCA) < 0 Then str_Resultado += "El campo: pID_MARCA, no se aceptan valores negativos. <br>"
            If pID_MARCA <> "T" Then If pID_MARCA.IndexOf(".", 0) > 0 Then str_Resultado += "El campo: pID_MARCA, no se aceptan valores decimales. <br>"
            If pID_MODELO <> "T" Then If pID_MODELO = "" Or pID_MODELO = " " Then str_Resultado += "El campo: pID_MODELO, no acepta valor blanco o espacio. <br>"
            If pID_MODELO <> "T" Then If IsNumeric(pID_MODELO) <> True Then str_Resultado += "El campo: pID_MODELO, solo se aceptan valores númericos. <br>"
            If pID_MODELO <> "T" Then If pID_MODELO = "0" Then str_Resultado += "El campo: pID_MODELO, no acepta valor CERO (0). <br>"
            If pID_MODELO <> "T" Then If Val(pID_MODELO) < 0 Then str_Resultado += "El campo: pID_MODELO, no se aceptan valores negativos. <br>"
            If pID_MODELO <> "T" Then If pID_MODELO.IndexOf(".", 0) > 0 Then str_Resultado += "El campo: pID_MODELO, no se aceptan valores decimales. <br>"
            ' The user must be non-numeric text, not "0", and at most 30 characters.
            If pCA_USUARIO <> "T" Then If pCA_USUARIO = "" Or pCA_USUARIO = " " Then str_Resultado += "El campo: pCA_USUARIO, no acepta valor blanco o espacio. <br>"
            If pCA_USUARIO <> "T" Then If IsNumeric(pCA_USUARIO) = True Then str_Resultado += "El campo: pCA_USUARIO, solo se aceptan valores texto. <br>"
            If pCA_USUARIO <> "T" Then If pCA_USUARIO = "0" Then str_Resultado += "El campo: pCA_USUARIO, no acepta valor CERO (0). <br>"
            If pCA_USUARIO <> "T" Then If pCA_USUARIO.Length > 30 Then str_Resultado += "El campo: pCA_USUARIO, supera la longitud permitida. Longitud Permitida: 30.<br>"

            ' Empty means the insert may proceed. Anything else is returned to the insert's caller
            ' as its result.
            Return str_Resultado
        Catch ex As Exception
            str_Resultado = ex.Message
            Return str_Resultado
        End Try
    End Function

    ''' <summary>
    ''' Validation for the full update of TBL_CORREOS_VEHICULO. All six fields use the same rules as
    ''' the get and insert validators of this region.
    ''' </summary>
    Private Function Validar_Datos_Update_TBL_CORREOS_VEHICULO(ByVal pID_CORREO_AUTO As String, ByVal pID_CORREO As String, ByVal pID_MARCA As String, ByVal pID_MODELO As String, ByVal pCA_USUARIO As String, ByVal pCA_STATUS As String) As String
        Dim str_Resultado As String
        str_Resultado = ""
        Try
            ' The row ID that selects the record to update must be a positive whole number unless
            ' it is "T".
            If pID_CORREO_AUTO <> "T" Then If pID_CORREO_AUTO = "" Or pID_CORREO_AUTO = " " Then str_Resultado += "El campo: pID_CORREO_AUTO, no acepta valor blanco o espacio. <br>"
            If pID_CORREO_AUTO <> "T" Then If IsNumeric(pID_CORREO_AUTO) <> True Then str_Resultado += "El campo: pID_CORREO_AUTO, solo se aceptan valores númericos. <br>"
            If pID_CORREO_AUTO <> "T" Then If pID_CORREO_AUTO = "0" Then str_Resultado += "El campo: pID_CORREO_AUTO, no acepta valor CERO (0). <br>"
            If pID_CORREO_AUTO <> "T" Then If Val(pID_CORREO_AUTO) < 0 Then str_Resultado += "El campo: pID_CORREO_AUTO, no se aceptan valores negativos. <br>"
            If pID_CORREO_AUTO <> "T" Then If pID_CORREO_AUTO.IndexOf(".", 0) > 0 Then str_Resultado += "El campo: pID_CORREO_AUTO, no se aceptan valores decimales. <br>"
            If pID_CORREO <> "T" Then If pID_CORREO = "" Or pID_CORREO = " " Then str_Resultado += "El campo: pID_CORREO, no acepta valor blanco o espacio. <br>"
            If pID_CORREO <> "T" Then If IsNumeric(pID_CORREO) <> True Then str_Resultado += "El campo: pID_CORREO, solo se aceptan valores númericos. <br>"
            If pID_CORREO <> "T" Then If pID_CORREO = "0" Then str_Resultado += "El campo: pID_CORREO, no acepta valor CERO (0). <br>"
            If pID_CORREO <> "T" Then If Val(pID_CORREO) < 0 Then str_Resultado += "El campo: pID_CORREO, no se aceptan valores negativos. <br>"
            If pID_CORREO <> "T" Then If pID_CORREO.IndexOf(".", 0) > 0 Then str_Resultado += "El campo: pID_CORREO, no se aceptan valores decimales. <br>"
            If pID_MARCA <> "T" Then If pID_MARCA = "" Or pID_MARCA = " " Then str_Resultado += "El campo: pID_MARCA, no acepta valor blanco o espacio. <br>"
            If pID_MARCA <> "T" Then If IsNumeric(pID_MARCA) <> True Then str_Resultado += "El campo: pID_MARCA, solo se aceptan valores númericos. <br>"
            If pID_MARCA <> "T" Then If pID_MARCA = "0" Then str_Resultado += "El campo: pID_MARCA, no acepta valor CERO (0). <br>"
            If pID_MARCA <> "T" Then If Val(pID_MARCA) < 0 Then str_Resultado += "El campo: pID_MARCA, no se aceptan valores negativos. <br>"
            If pID_MARCA <> "T" Then If pID_MARCA.IndexOf(".", 0) > 0 Then str_Resultado += "El campo: pID_MARCA, no se aceptan valores decimales. <br>"
            If pID_MODELO <> "T" Then If pID_MODELO = "" Or pID_MODELO = " " Then str_Resultado += "El campo: pID_MODELO, no acepta valor blanco o espacio. <br>"
            If pID_MODELO <> "T" Then If IsNumeric(pID_MODELO) <> True Then str_Resultado += "El campo: pID_MODELO, solo se aceptan valores númericos. <br>"
            If pID_MODELO <> "T" Then If pID_MODELO = "0" Then str_Resultado += "El campo: pID_MODELO, no acepta valor CERO (0). <br>"
            If pID_MODELO <> "T" Then If Val(pID_MODELO) < 0 Then str_Resultado += "El campo: pID_MODELO, no se aceptan valores negativos. <br>"
            If pID_MODELO <> "T" Then If pID_MODELO.IndexOf(".", 0) > 0 Then str_Resultado += "El campo: pID_MODELO, no se aceptan valores decimales. <br>"
            ' The user keeps the text rules with the 30-character limit.
            If pCA_USUARIO <> "T" Then If pCA_USUARIO = "" Or pCA_USUARIO = " " Then str_Resultado += "El campo: pCA_USUARIO, no acepta valor blanco o espacio. <br>"
            If pCA_USUARIO <> "T" Then If IsNumeric(pCA_USUARIO) = True Then str_Resultado += "El campo: pCA_USUARIO, solo se aceptan valores texto. <br>"
            If pCA_USUARIO <> "T" Then If pCA_USUARIO = "0" Then str_Resultado += "El campo: pCA_USUARIO, no acepta valor CERO (0). <br>"
            If pCA_USUARIO <> "T" Then If pCA_USUARIO.Length > 30 Then str_Resultado += "El campo: pCA_USUARIO, supera la longitud permitida. Longitud Permitida: 30.<br>"
            ' The status keeps the numeric rules: "1" passes, while "0" or "x" each add a message.
            If pCA_STATUS <> "T" Then If pCA_STATUS = "" Or pCA_STATUS = " " Then str_Resultado += "El campo: pCA_STATUS, no acepta valor blanco o espacio. <br>"
            If pCA_STATUS <> "T" Then If IsNumeric(pCA_STATUS) <> True Then str_Resultado += "El campo: pCA_STATUS, solo se aceptan valores númericos. <br>"
            If pCA_STATUS <> "T" Then If pCA_STATUS = "0" Then str_Resultado += "El campo: pCA_STATUS, no acepta valor CERO (0). <br>"
            If pCA_STATUS <> "T" Then If Val(pCA_STATUS) < 0 Then str_Resultado += "El campo: pCA_STATUS, no se aceptan valores negativos. <br>"
            If pCA_STATUS <> "T" Then If pCA_STATUS.IndexOf(".", 0) > 0 Then str_Resultado += "El campo: pCA_STATUS, no se aceptan valores decimales. <br>"
            ' An empty string allows F_SET_UPDATE_TBL_CORREOS_VEHICULO to build its command.
            Return str_Resultado
        Catch ex As Exception
            str_Resultado = ex.Message
            Return str_Resultado
        End Try
    End Function

    ''' <summary>
    ''' Validation for the TBL_CORREOS_VEHICULO status change: the row ID, the user and the status,
    ''' each checked exactly as in the full-update validator.
    ''' </summary>
    Private Function Validar_Datos_Update_Sts_TBL_CORREOS_VEHICULO(ByVal pID_CORREO_AUTO As String, ByVal pCA_USUARIO As String, ByVal pCA_STATUS As String) As String
        Dim str_Resultado As String
        str_Resultado = ""
        Try
            ' The row ID uses the five numeric ID checks.
            If pID_CORREO_AUTO <> "T" Then If pID_CORREO_AUTO = "" Or pID_CORREO_AUTO = " " Then str_Resultado += "El campo: pID_CORREO_AUTO, no acepta valor blanco o espacio. <br>"
            If pID_CORREO_AUTO <> "T" Then If IsNumeric(pID_CORREO_AUTO) <> True Then str_Resultado += "El campo: pID_CORREO_AUTO, solo se aceptan valores númericos. <br>"
            If pID_CORREO_AUTO <> "T" Then If pID_CORREO_AUTO = "0" Then str_Resultado += "El campo: pID_CORREO_AUTO, no acepta valor CERO (0). <br>"
            If pID_CORREO_AUTO <> "T" Then If Val(pID_CORREO_AUTO) < 0 Then str_Resultado += "El campo: pID_CORREO_AUTO, no se aceptan valores negativos. <br>"
            If pID_CORREO_AUTO <> "T" Then If pID_CORREO_AUTO.IndexOf(".", 0) > 0 Then str_Resultado += "El campo: pID_CORREO_AUTO, no se aceptan valores decimales. <br>"
            ' The user must be non-numeric text of at most 30 characters.
            If pCA_USUARIO <> "T" Then If pCA_USUARIO = "" Or pCA_USUARIO = " " Then str_Resultado += "El campo: pCA_USUARIO, no acepta valor blanco o espacio. <br>"
            If pCA_USUARIO <> "T" Then If IsNumeric(pCA_USUARIO) = True Then str_Resultado += "El campo: pCA_USUARIO, solo se aceptan valores texto. <br>"
            If pCA_USUARIO <> "T" Then If pCA_USUARIO = "0" Then str_Resultado += "El campo: pCA_USUARIO, no acepta valor CERO (0). <br>"
            If pCA_USUARIO <> "T" Then If pCA_USUARIO.Length > 30 Then str_Resultado += "El campo: pCA_USUARIO, supera la longitud permitida. Longitud Permitida: 30.<br>"
            ' The status must be a positive whole number.
            If pCA_STATUS <> "T" Then If pCA_STATUS = "" Or pCA_STATUS = " " Then str_Resultado += "El campo: pCA_STATUS, no acepta valor blanco o espacio. <br>"
            If pCA_STATUS <> "T" Then If IsNumeric(pCA_STATUS) <> True Then str_Resultado += "El campo: pCA_STATUS, solo se aceptan valores númericos. <br>"
            If pCA_STATUS <> "T" Then If pCA_STATUS = "0" Then str_Resultado += "El campo: pCA_STATUS, no acepta valor CERO (0). <br>"
            If pCA_STATUS <> "T" Then If Val(pCA_STATUS) < 0 Then str_Resultado += "El campo: pCA_STATUS, no se aceptan valores negativos. <br>"
            If pCA_STATUS <> "T" Then If pCA_STATUS.IndexOf(".", 0) > 0 Then str_Resultado += "El campo: pCA_STATUS, no se aceptan valores decimales. <br>"
            ' Empty means F_SET_UPDATE_STS_TBL_CORREOS_VEHICULO may send its three arguments.
            Return str_Resultado
        Catch ex As Exception
            ' Any exception's message is returned instead of the collected messages, and being
            ' non-empty it still prevents the update.
            str_Resultado = ex.Message
            Return str_Resultado
        End Try
    End Function
#End Region
End Class
