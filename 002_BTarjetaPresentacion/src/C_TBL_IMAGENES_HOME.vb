Imports System.Data.SqlClient

''' <summary>
''' Reads, inserts, updates and changes the status of TBL_IMAGENES_HOME rows through stored
''' procedures, checking every argument first. Each public method calls its own private validator,
''' which returns an empty string when the input passes or a string of "&lt;br&gt;"-terminated
''' Spanish messages when it fails; only an empty result lets the database call run. The read,
''' update and status methods build a command string with each value quoted through F_EscapaComillas
''' and pass it, with str_NombreDataBase, to TraeDataSetSQL or EjecutaQuerySQL. Any failure in those
''' three methods comes back as a DataSet from FG_Validaciones.CreaDataSetError with code "0". The
''' insert instead runs its procedure with typed parameters on its own SqlConnection and returns a
''' String. In every validator the value "T" makes all checks for that field skip.
''' </summary>
Public Class C_TBL_IMAGENES_HOME
    ''' <summary>
    ''' Returns whatever SP_GET_TBL_IMAGENES_HOME yields for the six filter values. A "T" in any
    ''' argument passes validation and reaches the procedure as the literal 'T'. Errors also come
    ''' back as a DataSet, so a caller must look inside the result to tell failure from data.
    ''' </summary>
    Public Function F_GET_TBL_IMAGENES_HOME(ByVal pID_IMAGENES_HOME As String, ByVal pCVE_DIVISION As String, ByVal pCVE_COMPANIA As String, ByVal pIH_TIPO_IMAGEN As String, ByVal pIH_URL_IMAGEN As String, ByVal pIH_STATUS As String, ByVal str_NombreDataBase As String) As DataSet
        Dim ds_Consulta As New DataSet
        Dim str_validacion As String
        ' Validation runs before any SQL text is built, so input that fails a check never reaches
        ' the database.
        str_validacion = Validar_Datos_Get_TBL_IMAGENES_HOME(pID_IMAGENES_HOME, pCVE_DIVISION, pCVE_COMPANIA, pIH_TIPO_IMAGEN, pIH_URL_IMAGEN, pIH_STATUS)
        If str_validacion = "" Then
            Try
                ' Each value is wrapped in single quotes after F_EscapaComillas doubles any quote
                ' inside it. For example, a URL of ab'c becomes 'ab''c', so the quote stays inside
                ' its literal. The values are positional, so this order (id, division, company,
                ' type, URL, status) must match the procedure's parameter order.
                str_cadenaSQL = "SP_GET_TBL_IMAGENES_HOME '" + F_EscapaComillas(pID_IMAGENES_HOME) + "', '" + F_EscapaComillas(pCVE_DIVISION) + "', '" + F_EscapaComillas(pCVE_COMPANIA) + "', '" + F_EscapaComillas(pIH_TIPO_IMAGEN) + "', '" + F_EscapaComillas(pIH_URL_IMAGEN) + "', '" + F_EscapaComillas(pIH_STATUS) + "'"
                ' TraeDataSetSQL receives the finished text and the database name unchanged, and
                ' its DataSet is returned as is.
                ds_Consulta = TraeDataSetSQL(str_cadenaSQL, str_NombreDataBase)
                Return ds_Consulta
            Catch ex As Exception
                ' Any exception from building or running the query is turned into an error DataSet
                ' instead of being rethrown.
                str_mensaje = ex.Message
                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        Else
            ' The accumulated validation text, which can hold several "<br>"-separated messages,
            ' becomes the error message.
            Return FG_Validaciones.CreaDataSetError("0", str_validacion)
        End If
    End Function

    ''' <summary>
    ''' Unlike the other public methods, this one returns a String. On success it is the new id from
    ''' the output parameter; otherwise it is the validation text or the exception message. A caller
    ''' can tell these apart only by content, such as a numeric string versus a sentence. No id is
    ''' passed in because the procedure supplies it.
    ''' </summary>
    Public Function F_SET_INSERT_TBL_IMAGENES_HOME(ByVal pCVE_DIVISION As String, ByVal pCVE_COMPANIA As String, ByVal pIH_TIPO_IMAGEN As String, ByVal pIH_URL_IMAGEN As String, ByVal pIH_USUARIOREGISTRO As String, ByVal str_NombreDataBase As String) As String
        Dim str_validacion As String
        Dim pOU_ID_IMAGENES_HOME As String
        ' The connection starts as a real object so that Close in the Catch always has something
        ' to call, even if the failure happens before the next assignment. Close on a connection
        ' that was never opened does nothing.
        Dim StoredProcedureConnection As New SqlConnection
        Dim sp_Consulta As New SqlCommand
        Dim SQLParameter As New SqlParameter

        str_validacion = Validar_Datos_Insert_TBL_IMAGENES_HOME(pCVE_DIVISION, pCVE_COMPANIA, pIH_TIPO_IMAGEN, pIH_URL_IMAGEN, pIH_USUARIOREGISTRO)
        If str_validacion = "" Then
            Try
                ' Here str_NombreDataBase is used directly as the ADO.NET connection string,
                ' whereas the other methods only hand it to helper functions.
                StoredProcedureConnection = New SqlConnection(str_NombreDataBase)
                sp_Consulta = New SqlCommand("SP_SET_INSERT_TBL_IMAGENES_HOME ", StoredProcedureConnection)
                ' Setting StoredProcedure binds the parameters below by name. Their order does not
                ' matter, but each name must match the procedure's.
                sp_Consulta.CommandType = CommandType.StoredProcedure

                SQLParameter = New SqlParameter("@PIN_CVE_DIVISION", SqlDbType.NVarChar, 100)
                SQLParameter.Direction = ParameterDirection.Input
                SQLParameter.Value = pCVE_DIVISION
                sp_Consulta.Parameters.Add(SQLParameter)

                ' The company code arrives as a String but is bound as Decimal, so conversion
                ' happens when the command executes. A value the validator lets through for this
                ' field, such as "abc" or "T", fails at that point and ends in the Catch.
                SQLParameter = New SqlParameter("@PIN_CVE_COMPANIA", SqlDbType.Decimal, 100)
                SQLParameter.Direction = ParameterDirection.Input
                SQLParameter.Value = pCVE_COMPANIA
                sp_Consulta.Parameters.Add(SQLParameter)

                ' The image type is bound as Decimal in the same way as the company code, so a
                ' non-numeric value that passed validation also fails only at execution.
                SQLParameter = New SqlParameter("@PIN_IH_TIPO_IMAGEN", SqlDbType.Decimal, 100)
                SQLParameter.Direction = ParameterDirection.Input
                SQLParameter.Value = pIH_TIPO_IMAGEN
                sp_Consulta.Parameters.Add(SQLParameter)

                SQLParameter = New SqlParameter("@PIN_IH_URL_IMAGEN", SqlDbType.NVarChar, 100)
                SQLParameter.Direction = ParameterDirection.Input
                SQLParameter.Value = pIH_URL_IMAGEN
                sp_Consulta.Parameters.Add(SQLParameter)

                SQLParameter = New SqlParameter("@PIN_IH_USUARIOREGISTRO", SqlDbType.NVarChar, 100)
                SQLParameter.Direction = ParameterDirection.Input
                SQLParameter.Value = pIH_USUARIOREGISTRO
                sp_Consulta.Parameters.Add(SQLParameter)

                ' This output parameter is given no value. The procedure fills it, and it can be
                ' read only after ExecuteNonQuery returns.
                SQLParameter = New SqlParameter("@POU_ID_IMAGENES_HOME", SqlDbType.Decimal, 100)
                SQLParameter.Direction = ParameterDirection.Output
                sp_Consulta.Parameters.Add(SQLParameter)

                ' Open, ExecuteNonQuery and Close run inside the Try, so a failure at any of them
                ' goes to the Catch, which closes the connection again.
                StoredProcedureConnection.Open()
                sp_Consulta.ExecuteNonQuery()
                StoredProcedureConnection.Close()
                ' Output values stay on the SqlCommand after the connection is closed, which is
                ' why this read can follow Close. Convert.ToString turns a DBNull output into an
                ' empty string, so an empty return means the procedure left the id unset.
                pOU_ID_IMAGENES_HOME = Convert.ToString(sp_Consulta.Parameters("@POU_ID_IMAGENES_HOME").Value)

                Return pOU_ID_IMAGENES_HOME
            Catch ex As Exception
                ' Closing here releases the connection whether Open, the procedure or a parameter
                ' conversion threw. The exception text is then returned in place of an id.
                StoredProcedureConnection.Close()
                str_mensaje = ex.Message
                Return str_mensaje
            End Try
        Else
            ' Validation messages are returned as plain text in the same String slot as a
            ' successful id.
            Return str_validacion
        End If
    End Function

    ''' <summary>
    ''' Passes all seven values, including the registering user and the status, to
    ''' SP_SET_UPDATE_TBL_IMAGENES_HOME and returns the DataSet from EjecutaQuerySQL. Every field is
    ''' validated, so sending "T" is the only way to let a field skip its checks.
    ''' </summary>
    Public Function F_SET_UPDATE_TBL_IMAGENES_HOME(ByVal pID_IMAGENES_HOME As String, ByVal pCVE_DIVISION As String, ByVal pCVE_COMPANIA As String, ByVal pIH_TIPO_IMAGEN As String, ByVal pIH_URL_IMAGEN As String, ByVal pIH_USUARIOREGISTRO As String, ByVal pIH_STATUS As String, ByVal str_NombreDataBase As String) As DataSet
        Dim ds_Consulta As New DataSet
        Dim str_validacion As String
        str_validacion = Validar_Datos_Update_TBL_IMAGENES_HOME(pID_IMAGENES_HOME, pCVE_DIVISION, pCVE_COMPANIA, pIH_TIPO_IMAGEN, pIH_URL_IMAGEN, pIH_USUARIOREGISTRO, pIH_STATUS)
        If str_validacion = "" Then
            Try
                ' Values are positional in the order id, division, company, type, URL, user,
                ' status; each is quoted and has its single quotes doubled, as in the read method.
                str_cadenaSQL = "SP_SET_UPDATE_TBL_IMAGENES_HOME '" + F_EscapaComillas(pID_IMAGENES_HOME) + "', '" + F_EscapaComillas(pCVE_DIVISION) + "', '" + F_EscapaComillas(pCVE_COMPANIA) + "', '" + F_EscapaComillas(pIH_TIPO_IMAGEN) + "', '" + F_EscapaComillas(pIH_URL_IMAGEN) + "', '" + F_EscapaComillas(pIH_USUARIOREGISTRO) + "', '" + F_EscapaComillas(pIH_STATUS) + "'"
                ds_Consulta = EjecutaQuerySQL(str_cadenaSQL, str_NombreDataBase)
                Return ds_Consulta
            Catch ex As Exception
                str_mensaje = ex.Message
                ' Runtime errors are wrapped with code "0", the same code used for validation
                ' failures, so the code alone does not tell which kind of failure occurred.
                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        Else
            Return FG_Validaciones.CreaDataSetError("0", str_validacion)
        End If
    End Function

    ''' <summary>
    ''' Changes only the status of one row, recording the user, through
    ''' SP_SET_UPDATE_TBL_IMAGENES_HOME_STS. Only these three values are validated.
    ''' </summary>
    Public Function F_SET_UPDATE_STS_TBL_IMAGENES_HOME(ByVal pID_IMAGENES_HOME As String, ByVal pIH_USUARIOREGISTRO As String, ByVal pIH_STATUS As String, ByVal str_NombreDataBase As String) As DataSet
        Dim ds_Consulta As New DataSet
        Dim str_validacion As String
        str_validacion = Validar_Datos_Update_Sts_TBL_IMAGENES_HOME(pID_IMAGENES_HOME, pIH_USUARIOREGISTRO, pIH_STATUS)
        If str_validacion = "" Then
            Try
                ' Three quoted values go to the procedure in the order id, user, status.
                str_cadenaSQL = "SP_SET_UPDATE_TBL_IMAGENES_HOME_STS '" + F_EscapaComillas(pID_IMAGENES_HOME) + "', '" + F_EscapaComillas(pIH_USUARIOREGISTRO) + "', '" + F_EscapaComillas(pIH_STATUS) + "' "
                ds_Consulta = EjecutaQuerySQL(str_cadenaSQL, str_NombreDataBase)
                Return ds_Consulta
            Catch ex As Exception
                str_mensaje = ex.Message
                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        Else
            ' The validator's messages become the error DataSet, and no SQL is sent.
            Return FG_Validaciones.CreaDataSetError("0", str_validacion)
        End If
    End Function

    ''' <summary>
    ''' Checks each field independently and collects every failure, so one call can report several.
    ''' For example, id "-1.5" passes IsNumeric, but Val gives -1.5 &lt; 0 and IndexOf(".") gives 2.
    ''' It therefore returns both the negative and the decimal messages.
    ''' </summary>
    Private Function Validar_Datos_Get_TBL_IMAGENES_HOME(ByVal pID_IMAGENES_HOME As String, ByVal pCVE_DIVISION As String, ByVal pCVE_COMPANIA As String, ByVal pIH_TIPO_IMAGEN As String, ByVal pIH_URL_IMAGEN As String, ByVal pIH_STATUS As String) As String
        Dim myError As String = ""
        Try

            ' Comparisons are exact and case-sensitive, so only an uppercase "T" skips the checks;
            ' "t" is validated like any other value.
            If pID_IMAGENES_HOME <> "T" Then
                ' Only the exact strings "" and " " count as blank. In VB, Nothing compares equal
                ' to "", so a null argument also gets this message.
                If pID_IMAGENES_HOME = "" Or pID_IMAGENES_HOME = " " Then
                    myError = myError + "El campo: pID_IMAGENES_HOME, no acepta valor blanco o espacio. <br>"
                End If

            End If
            If pID_IMAGENES_HOME <> "T" Then
                ' Only the id gets an IsNumeric test. The other numeric fields rely on Val, which
                ' reads leading digits and returns 0 for text, so "abc" passes their negative
                ' check.
                If IsNumeric(pID_IMAGENES_HOME) = False Then
                    myError = myError + "El campo: pID_IMAGENES_HOME, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pID_IMAGENES_HOME <> "T" Then
                ' This is a text comparison, not a numeric one. "00" is not caught here, and
                ' because Val("00") is 0 and it has no dot, it passes every id check.
                If pID_IMAGENES_HOME = "0" Then
                    myError = myError + "El campo: pID_IMAGENES_HOME, no acepta valor CERO (0). <br>"
                End If
            End If
            If pID_IMAGENES_HOME <> "T" Then
                ' Val parses only the leading numeric part: Val("-3") is -3 and is reported, while
                ' Val("5-") is 5 and is not.
                If Val(pID_IMAGENES_HOME) < 0 Then
                    myError = myError + "El campo: pID_IMAGENES_HOME, no se aceptan valores negativos. <br>"
                End If
            End If
            If pID_IMAGENES_HOME <> "T" Then
                ' The index must be greater than 0. "2.5" gives 1 and is rejected, but a leading
                ' dot, as in ".5", gives 0 and is not reported here. Calling IndexOf on Nothing
                ' throws, which sends control to the Catch.
                If pID_IMAGENES_HOME.IndexOf(".") > 0 Then
                    myError = myError + "El campo: pID_IMAGENES_HOME, no se aceptan valores decimales. <br>"
                End If
            End If

            If pCVE_DIVISION <> "T" Then
                If pCVE_DIVISION = "" Or pCVE_DIVISION = " " Then
                    myError = myError + "El campo: pCVE_DIVISION, no acepta valor blanco o espacio. <br>"
                End If

            End If
            If pCVE_DIVISION <> "T" Then
                If pCVE_DIVISION = "0" Then
                    myError = myError + "El campo: pCVE_DIVISION, no acepta valor CERO (0). <br>"
                End If
            End If
            If pCVE_DIVISION <> "T" Then
                ' Division is limited to 3 characters, so "ABCD" is rejected. It gets no numeric
                ' checks, so letters are allowed.
                If pCVE_DIVISION.Length > 3 Then
                    myError = myError + "El campo: pCVE_DIVISION, supera la longitud permitida. Longitud Permitida: 3.<br>"
                End If
            End If

            If pCVE_COMPANIA <> "T" Then
                If pCVE_COMPANIA = "" Or pCVE_COMPANIA = " " Then
                    myError = myError + "El campo: pCVE_COMPANIA, no acepta valor blanco o espacio. <br>"
                End If

            End If
            If pCVE_COMPANIA <> "T" Then
                If pCVE_COMPANIA = "0" Then
                    myError = myError + "El campo: pCVE_COMPANIA, no acepta valor CERO (0). <br>"
                End If
            End If
            If pCVE_COMPANIA <> "T" Then
                ' A company code such as "-4" gives Val -4 and is reported as negative.
                If Val(pCVE_COMPANIA) < 0 Then
                    myError = myError + "El campo: pCVE_COMPANIA, no se aceptan valores negativos. <br>"
                End If
            End If
            If pCVE_COMPANIA <> "T" Then
                ' A company code of "10.5" has its dot at index 2 and is reported as decimal.
                If pCVE_COMPANIA.IndexOf(".") > 0 Then
                    myError = myError + "El campo: pCVE_COMPANIA, no se aceptan valores decimales. <br>"
                End If
            End If

            If pIH_TIPO_IMAGEN <> "T" Then
                If pIH_TIPO_IMAGEN = "" Or pIH_TIPO_IMAGEN = " " Then
                    myError = myError + "El campo: pIH_TIPO_IMAGEN, no acepta valor blanco o espacio. <br>"
                End If

            End If
            If pIH_TIPO_IMAGEN <> "T" Then
                ' The type is rejected only when it is the exact text "0", following the same
                ' pattern as the id.
                If pIH_TIPO_IMAGEN = "0" Then
                    myError = myError + "El campo: pIH_TIPO_IMAGEN, no acepta valor CERO (0). <br>"
                End If
            End If
            If pIH_TIPO_IMAGEN <> "T" Then
                If Val(pIH_TIPO_IMAGEN) < 0 Then
                    myError = myError + "El campo: pIH_TIPO_IMAGEN, no se aceptan valores negativos. <br>"
                End If
            End If
            If pIH_TIPO_IMAGEN <> "T" Then
                If pIH_TIPO_IMAGEN.IndexOf(".") > 0 Then
                    myError = myError + "El campo: pIH_TIPO_IMAGEN, no se aceptan valores decimales. <br>"
                End If
            End If

            If pIH_URL_IMAGEN <> "T" Then
                If pIH_URL_IMAGEN = "" Or pIH_URL_IMAGEN = " " Then
                    myError = myError + "El campo: pIH_URL_IMAGEN, no acepta valor blanco o espacio. <br>"
                End If

            End If
            If pIH_URL_IMAGEN <> "T" Then
                If pIH_URL_IMAGEN = "0" Then
                    myError = myError + "El campo: pIH_URL_IMAGEN, no acepta valor CERO (0). <br>"
                End If
            End If
            If pIH_URL_IMAGEN <> "T" Then
                ' A URL of 51 or more characters is rejected; "0" is refused as a literal URL by
                ' the check above.
                If pIH_URL_IMAGEN.Length > 50 Then
                    myError = myError + "El campo: pIH_URL_IMAGEN, supera la longitud permitida. Longitud Permitida: 50.<br>"
                End If
            End If

            If pIH_STATUS <> "T" Then
                If pIH_STATUS = "" Or pIH_STATUS = " " Then
                    myError = myError + "El campo: pIH_STATUS, no acepta valor blanco o espacio. <br>"
                End If

            End If
            If pIH_STATUS <> "T" Then
                ' Status cannot be "0", so a valid status must be a positive whole number unless
                ' "T" is sent.
                If pIH_STATUS = "0" Then
                    myError = myError + "El campo: pIH_STATUS, no acepta valor CERO (0). <br>"
                End If
            End If
            If pIH_STATUS <> "T" Then
                If Val(pIH_STATUS) < 0 Then
                    myError = myError + "El campo: pIH_STATUS, no se aceptan valores negativos. <br>"
                End If
            End If
            If pIH_STATUS <> "T" Then
                If pIH_STATUS.IndexOf(".") > 0 Then
                    myError = myError + "El campo: pIH_STATUS, no se aceptan valores decimales. <br>"
                End If
            End If


            ' An empty string is the success signal that the public methods test with = "".
            Return myError
        Catch ex As Exception
            ' Assigning rather than appending means messages gathered before the exception are
            ' lost; only the exception text returns. It is still non-empty, so the caller treats
            ' it as a failure.
            myError = ex.Message
            Return myError
        End Try
    End Function

    ''' <summary>
    ''' Applies the read checks for division, company, type and URL, and adds the user check. There
    ''' is no id or status to check, since the insert supplies neither.
    ''' </summary>
    Private Function Validar_Datos_Insert_TBL_IMAGENES_HOME(ByVal pCVE_DIVISION As String, ByVal pCVE_COMPANIA As String, ByVal pIH_TIPO_IMAGEN As String, ByVal pIH_URL_IMAGEN As String, ByVal pIH_USUARIOREGISTRO As String) As String
        Dim myError As String = ""
        Try
            If pCVE_DIVISION <> "T" Then
                If pCVE_DIVISION = "" Or pCVE_DIVISION = " " Then
                    myError = myError + "El campo: pCVE_DIVISION, no acepta valor blanco o espacio. <br>"
                End If

            End If
            If pCVE_DIVISION <> "T" Then
                If pCVE_DIVISION = "0" Then
                    myError = myError + "El campo: pCVE_DIVISION, no acepta valor CERO (0). <br>"
                End If
            End If
            If pCVE_DIVISION <> "T" Then
                ' The same 3-character division limit as in the read validator applies before an
                ' insert.
                If pCVE_DIVISION.Length > 3 Then
                    myError = myError + "El campo: pCVE_DIVISION, supera la longitud permitida. Longitud Permitida: 3.<br>"
                End If
            End If

            If pCVE_COMPANIA <> "T" Then
                If pCVE_COMPANIA = "" Or pCVE_COMPANIA = " " Then
                    myError = myError + "El campo: pCVE_COMPANIA, no acepta valor blanco o espacio. <br>"
                End If

            End If
            If pCVE_COMPANIA <> "T" Then
                If pCVE_COMPANIA = "0" Then
                    myError = myError + "El campo: pCVE_COMPANIA, no acepta valor CERO (0). <br>"
                End If
            End If
            If pCVE_COMPANIA <> "T" Then
                ' Val("-2") is -2, so a negative company code is reported even though this field
                ' has no IsNumeric test.
                If Val(pCVE_COMPANIA) < 0 Then
                    myError = myError + "El campo: pCVE_COMPANIA, no se aceptan valores negativos. <br>"
                End If
            End If
            If pCVE_COMPANIA <> "T" Then
                If pCVE_COMPANIA.IndexOf(".") > 0 Then
                    myError = myError + "El campo: pCVE_COMPANIA, no se aceptan valores decimales. <br>"
                End If
            End If

            If pIH_TIPO_IMAGEN <> "T" Then
                If pIH_TIPO_IMAGEN = "" Or pIH_TIPO_IMAGEN = " " Then
                    myError = myError + "El campo: pIH_TIPO_IMAGEN, no acepta valor blanco o espacio. <br>"
                End If

            End If
            If pIH_TIPO_IMAGEN <> "T" Then
                If pIH_TIPO_IMAGEN = "0" Then
                    myError = myError + "El campo: pIH_TIPO_IMAGEN, no acepta valor CERO (0). <br>"
                End If
            End If
            If pIH_TIPO_IMAGEN <> "T" Then
                If Val(pIH_TIPO_IMAGEN) < 0 Then
                    myError = myError + "El campo: pIH_TIPO_IMAGEN, no se aceptan valores negativos. <br>"
                End If
            End If
            If pIH_TIPO_IMAGEN <> "T" Then
                If pIH_TIPO_IMAGEN.IndexOf(".") > 0 Then
                    myError = myError + "El campo: pIH_TIPO_IMAGEN, no se aceptan valores decimales. <br>"
                End If
            End If

            If pIH_URL_IMAGEN <> "T" Then
                If pIH_URL_IMAGEN = "" Or pIH_URL_IMAGEN = " " Then
                    myError = myError + "El campo: pIH_URL_IMAGEN, no acepta valor blanco o espacio. <br>"
                End If

            End If
            If pIH_URL_IMAGEN <> "T" Then
                If pIH_URL_IMAGEN = "0" Then
                    myError = myError + "El campo: pIH_URL_IMAGEN, no acepta valor CERO (0). <br>"
                End If
            End If
            If pIH_URL_IMAGEN <> "T" Then
                ' The 50-character URL limit applies to inserts too.
                If pIH_URL_IMAGEN.Length > 50 Then
                    myError = myError + "El campo: pIH_URL_IMAGEN, supera la longitud permitida. Longitud Permitida: 50.<br>"
                End If
            End If

            ' The registering user must be a non-blank string other than "0", with no numeric
            ' test.
            If pIH_USUARIOREGISTRO <> "T" Then
                If pIH_USUARIOREGISTRO = "" Or pIH_USUARIOREGISTRO = " " Then
                    myError = myError + "El campo: pIH_USUARIOREGISTRO, no acepta valor blanco o espacio. <br>"
                End If

            End If
            If pIH_USUARIOREGISTRO <> "T" Then
                If pIH_USUARIOREGISTRO = "0" Then
                    myError = myError + "El campo: pIH_USUARIOREGISTRO, no acepta valor CERO (0). <br>"
                End If
            End If
            If pIH_USUARIOREGISTRO <> "T" Then
                ' A user name of 31 characters is rejected; exactly 30 is accepted.
                If pIH_USUARIOREGISTRO.Length > 30 Then
                    myError = myError + "El campo: pIH_USUARIOREGISTRO, supera la longitud permitida. Longitud Permitida: 30.<br>"
                End If
            End If


            ' Returns all collected messages, or an empty string when every field passed.
            Return myError
        Catch ex As Exception
            myError = ex.Message
            Return myError
        End Try
    End Function

    ''' <summary>
    ''' Combines every check of the read validator with the user checks of the insert validator,
    ''' covering all seven fields the update sends.
    ''' </summary>
    Private Function Validar_Datos_Update_TBL_IMAGENES_HOME(ByVal pID_IMAGENES_HOME As String, ByVal pCVE_DIVISION As String, ByVal pCVE_COMPANIA As String, ByVal pIH_TIPO_IMAGEN As String, ByVal pIH_URL_IMAGEN As String, ByVal pIH_USUARIOREGISTRO As String, ByVal pIH_STATUS As String) As String
        Dim myError As String = ""
        Try

            If pID_IMAGENES_HOME <> "T" Then
                If pID_IMAGENES_HOME = "" Or pID_IMAGENES_HOME = " " Then
                    myError = myError + "El campo: pID_IMAGENES_HOME, no acepta valor blanco o espacio. <br>"
                End If

            End If
            If pID_IMAGENES_HOME <> "T" Then
                ' An id such as "abc" fails here, and because Val("abc") is 0 it raises no
                ' negative or zero message; only the numeric message appears.
                If IsNumeric(pID_IMAGENES_HOME) = False Then
                    myError = myError + "El campo: pID_IMAGENES_HOME, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pID_IMAGENES_HOME <> "T" Then
                If pID_IMAGENES_HOME = "0" Then
                    myError = myError + "El campo: pID_IMAGENES_HOME, no acepta valor CERO (0). <br>"
                End If
            End If
            If pID_IMAGENES_HOME <> "T" Then
                If Val(pID_IMAGENES_HOME) < 0 Then
                    myError = myError + "El campo: pID_IMAGENES_HOME, no se aceptan valores negativos. <br>"
                End If
            End If
            If pID_IMAGENES_HOME <> "T" Then
                ' An id such as "7.0" is rejected by the dot test even though its value is whole.
                If pID_IMAGENES_HOME.IndexOf(".") > 0 Then
                    myError = myError + "El campo: pID_IMAGENES_HOME, no se aceptan valores decimales. <br>"
                End If
            End If

            If pCVE_DIVISION <> "T" Then
                If pCVE_DIVISION = "" Or pCVE_DIVISION = " " Then
                    myError = myError + "El campo: pCVE_DIVISION, no acepta valor blanco o espacio. <br>"
                End If

            End If
            If pCVE_DIVISION <> "T" Then
                If pCVE_DIVISION = "0" Then
                    myError = myError + "El campo: pCVE_DIVISION, no acepta valor CERO (0). <br>"
                End If
            End If
            If pCVE_DIVISION <> "T" Then
                If pCVE_DIVISION.Length > 3 Then
                    myError = myError + "El campo: pCVE_DIVISION, supera la longitud permitida. Longitud Permitida: 3.<br>"
                End If
            End If

            If pCVE_COMPANIA <> "T" Then
                If pCVE_COMPANIA = "" Or pCVE_COMPANIA = " " Then
                    myError = myError + "El campo: pCVE_COMPANIA, no acepta valor blanco o espacio. <br>"
                End If

            End If
            If pCVE_COMPANIA <> "T" Then
                If pCVE_COMPANIA = "0" Then
                    myError = myError + "El campo: pCVE_COMPANIA, no acepta valor CERO (0). <br>"
                End If
            End If
            If pCVE_COMPANIA <> "T" Then
                If Val(pCVE_COMPANIA) < 0 Then
                    myError = myError + "El campo: pCVE_COMPANIA, no se aceptan valores negativos. <br>"
                End If
            End If
            If pCVE_COMPANIA <> "T" Then
                If pCVE_COMPANIA.IndexOf(".") > 0 Then
                    myError = myError + "El campo: pCVE_COMPANIA, no se aceptan valores decimales. <br>"
                End If
            End If

            If pIH_TIPO_IMAGEN <> "T" Then
                If pIH_TIPO_IMAGEN = "" Or pIH_TIPO_IMAGEN = " " Then
                    myError = myError + "El campo: pIH_TIPO_IMAGEN, no acepta valor blanco o espacio. <br>"
                End If

            End If
            If pIH_TIPO_IMAGEN <> "T" Then
                If pIH_TIPO_IMAGEN = "0" Then
                    myError = myError + "El campo: pIH_TIPO_IMAGEN, no acepta valor CERO (0). <br>"
                End If
            End If
            If pIH_TIPO_IMAGEN <> "T" Then
                If Val(pIH_TIPO_IMAGEN) < 0 Then
                    myError = myError + "El campo: pIH_TIPO_IMAGEN, no se aceptan valores negativos. <br>"
                End If
            End If
            If pIH_TIPO_IMAGEN <> "T" Then
                If pIH_TIPO_IMAGEN.IndexOf(".") > 0 Then
                    myError = myError + "El campo: pIH_TIPO_IMAGEN, no se aceptan valores decimales. <br>"
                End If
            End If

            If pIH_URL_IMAGEN <> "T" Then
                If pIH_URL_IMAGEN = "" Or pIH_URL_IMAGEN = " " Then
                    myError = myError + "El campo: pIH_URL_IMAGEN, no acepta valor blanco o espacio. <br>"
                End If

            End If
            If pIH_URL_IMAGEN <> "T" Then
                If pIH_URL_IMAGEN = "0" Then
                    myError = myError + "El campo: pIH_URL_IMAGEN, no acepta valor CERO (0). <br>"
                End If
            End If
            If pIH_URL_IMAGEN <> "T" Then
                If pIH_URL_IMAGEN.Length > 50 Then
                    myError = myError + "El campo: pIH_URL_IMAGEN, supera la longitud permitida. Longitud Permitida: 50.<br>"
                End If
            End If

            If pIH_USUARIOREGISTRO <> "T" Then
                If pIH_USUARIOREGISTRO = "" Or pIH_USUARIOREGISTRO = " " Then
                    myError = myError + "El campo: pIH_USUARIOREGISTRO, no acepta valor blanco o espacio. <br>"
                End If

            End If
            If pIH_USUARIOREGISTRO <> "T" Then
                If pIH_USUARIOREGISTRO = "0" Then
                    myError = myError + "El campo: pIH_USUARIOREGISTRO, no acepta valor CERO (0). <br>"
                End If
            End If
            If pIH_USUARIOREGISTRO <> "T" Then
                ' The 30-character user limit is the same in the update as in the insert.
                If pIH_USUARIOREGISTRO.Length > 30 Then
                    myError = myError + "El campo: pIH_USUARIOREGISTRO, supera la longitud permitida. Longitud Permitida: 30.<br>"
                End If
            End If

            If pIH_STATUS <> "T" Then
                If pIH_STATUS = "" Or pIH_STATUS = " " Then
                    myError = myError + "El campo: pIH_STATUS, no acepta valor blanco o espacio. <br>"
                End If

            End If
            If pIH_STATUS <> "T" Then
                If pIH_STATUS = "0" Then
                    myError = myError + "El campo: pIH_STATUS, no acepta valor CERO (0). <br>"
                End If
            End If
            If pIH_STATUS <> "T" Then
                If Val(pIH_STATUS) < 0 Then
                    myError = myError + "El campo: pIH_STATUS, no se aceptan valores negativos. <br>"
                End If
            End If
            If pIH_STATUS <> "T" Then
                ' A status of "1.5" is rejected here, while "1" passes every status check.
                If pIH_STATUS.IndexOf(".") > 0 Then
                    myError = myError + "El campo: pIH_STATUS, no se aceptan valores decimales. <br>"
                End If
            End If


            ' An empty return lets F_SET_UPDATE_TBL_IMAGENES_HOME build and run its command.
            Return myError
        Catch ex As Exception
            myError = ex.Message
            Return myError
        End Try
    End Function


    ''' <summary>
    ''' Validates only the id, the user and the status, matching the three values the status update
    ''' sends.
    ''' </summary>
    Private Function Validar_Datos_Update_Sts_TBL_IMAGENES_HOME(ByVal pID_IMAGENES_HOME As String, ByVal pIH_USUARIOREGISTRO As String, ByVal pIH_STATUS As String) As String
        Dim myError As String = ""
        Try

            If pID_IMAGENES_HOME <> "T" Then
                If pID_IMAGENES_HOME = "" Or pID_IMAGENES_HOME = " " Then
                    myError = myError + "El campo: pID_IMAGENES_HOME, no acepta valor blanco o espacio. <br>"
                End If

            End If
            If pID_IMAGENES_HOME <> "T" Then
                ' A non-numeric id is reported here, before the zero, negative and decimal tests
                ' run on it.
                If IsNumeric(pID_IMAGENES_HOME) = False Then
                    myError = myError + "El campo: pID_IMAGENES_HOME, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pID_IMAGENES_HOME <> "T" Then
                If pID_IMAGENES_HOME = "0" Then
                    myError = myError + "El campo: pID_IMAGENES_HOME, no acepta valor CERO (0). <br>"
                End If
            End If
            If pID_IMAGENES_HOME <> "T" Then
                If Val(pID_IMAGENES_HOME) < 0 Then
                    myError = myError + "El campo: pID_IMAGENES_HOME, no se aceptan valores negativos. <br>"
                End If
            End If
            If pID_IMAGENES_HOME <> "T" Then
                If pID_IMAGENES_HOME.IndexOf(".") > 0 Then
                    myError = myError + "El campo: pID_IMAGENES_HOME, no se aceptan valores decimales. <br>"
                End If
            End If

            If pIH_USUARIOREGISTRO <> "T" Then
                If pIH_USUARIOREGISTRO = "" Or pIH_USUARIOREGISTRO = " " Then
                    myError = myError + "El campo: pIH_USUARIOREGISTRO, no acepta valor blanco o espacio. <br>"
                End If

            End If
            If pIH_USUARIOREGISTRO <> "T" Then
                If pIH_USUARIOREGISTRO = "0" Then
                    myError = myError + "El campo: pIH_USUARIOREGISTRO, no acepta valor CERO (0). <br>"
                End If
            End If
            If pIH_USUARIOREGISTRO <> "T" Then
                ' The user length limit is 30 here, matching the other validators.
                If pIH_USUARIOREGISTRO.Length > 30 Then
                    myError = myError + "El campo: pIH_USUARIOREGISTRO, supera la longitud permitida. Longitud Permitida: 30.<br>"
                End If
            End If

            If pIH_STATUS <> "T" Then
                If pIH_STATUS = "" Or pIH_STATUS = " " Then
                    myError = myError + "El campo: pIH_STATUS, no acepta valor blanco o espacio. <br>"
                End If

            End If
            If pIH_STATUS <> "T" Then
                If pIH_STATUS = "0" Then
                    myError = myError + "El campo: pIH_STATUS, no acepta valor CERO (0). <br>"
                End If
            End If
            If pIH_STATUS <> "T" Then
                ' A status of "-1" gives Val -1 and is reported as negative.
                If Val(pIH_STATUS) < 0 Then
                    myError = myError + "El campo: pIH_STATUS, no se aceptan valores negativos. <br>"
                End If
            End If
            If pIH_STATUS <> "T" Then
                If pIH_STATUS.IndexOf(".") > 0 Then
                    myError = myError + "El campo: pIH_STATUS, no se aceptan valores decimales. <br>"
                End If
            End If


            ' Returns the collected messages, or an empty string when all three fields passed.
            Return myError
        Catch ex As Exception
            ' As in the other validators, an exception replaces any collected messages with its
            ' own text.
            myError = ex.Message
            Return myError
        End Try
    End Function

    ''' <summary>
    ''' Doubles each single quote so that a value stays inside one quoted T-SQL literal; for
    ''' example, it's becomes it''s. All other characters are returned unchanged.
    ''' </summary>
    Private Function F_EscapaComillas(ByVal pValor As String) As String
        Return Replace(pValor, "'", "''")
    End Function

End Class
