' Provides query, insert, full update and status update for module records. Each operation first
' runs its own private validator over its string arguments and reaches the database only when that
' validator returns an empty string. A validator does not stop at the first failed rule: it
' appends one Spanish message per failure, each ending in a <br> tag, and for every field it
' checks, the literal "T" switches off all of that field's checks. The query and both updates
' build a stored-procedure call as text and pass it to TraeDataSetSQL or EjecutaQuerySQL; failures
' come back through FG_Validaciones.CreaDataSetError. The insert instead uses a parameterized
' SqlCommand and returns the new module id, or an error text, as a plain String.
Imports System.Data.SqlClient
Public Class C_TBL_MODULO
    ''' <summary>
    ''' Holds the command text built by the query and both update methods; each of them assigns it
    ''' before use, so no value carries over from one call to the next.
    ''' </summary>
    Dim str_cadenaSQL As String

    'consulta MODULO
    Public Function F_GET_TBL_MODULO(ByVal pID_MODULO As String, ByVal pID_SISTEMA As String, ByVal pMOD_DESCRIPCION As String, ByVal pMOD_RUTA As String, ByVal pID_TIPMOD As String, ByVal pMOD_STATUS As String, ByVal str_NombreDataBase As String) As DataSet
        ' The return type is the same data set whether the call succeeds or fails: either the rows
        ' from SP_GET_TBL_MODULO, or an error set built with code "0" and the message. pID_SISTEMA
        ' is not given to the validator, so it reaches the procedure with only quote doubling
        ' applied.
        Dim dts_datos As New DataSet
        Dim vResp As String
        vResp = Validar_Datos_Get_TBL_MODULO(pID_MODULO, pID_TIPMOD, pMOD_DESCRIPCION, pMOD_RUTA, pMOD_STATUS)
        ' Only an empty string means every check passed; any message, including an exception text
        ' caught inside the validator, sends the call to the error branch.
        If vResp = "" Then
            Try
                ' Each argument is quoted with its embedded quotes doubled, so O'Brien becomes
                ' 'O''Brien' and stays one literal. A field skipped with "T" reaches the procedure
                ' as the text 'T'. Arguments are positional, so their order must follow the
                ' procedure's parameter list.
                str_cadenaSQL = "SP_GET_TBL_MODULO '" & Replace(pID_MODULO, "'", "''") & "', '" & Replace(pID_SISTEMA, "'", "''") & "', '" & Replace(pMOD_DESCRIPCION, "'", "''") & "', '" & Replace(pMOD_RUTA, "'", "''") & "', '" & Replace(pID_TIPMOD, "'", "''") & "', '" & Replace(pMOD_STATUS, "'", "''") & "'"

                dts_datos = TraeDataSetSQL(str_cadenaSQL, str_NombreDataBase)
                Return dts_datos
            Catch ex As Exception
                ' Exceptions from building or running the query become an error data set instead
                ' of propagating to the caller.
                Return FG_Validaciones.CreaDataSetError("0", ex.Message)
            End Try
        Else
            Return FG_Validaciones.CreaDataSetError("0", vResp)
        End If
    End Function

    'registro MODULO
    Public Function F_SET_INSERT_TBL_MODULO(ByVal pID_SISTEMA As String, ByVal pMOD_DESCRIPCION As String, ByVal pMOD_RUTA As String, ByVal pID_TIPMOD As String, ByVal pMOD_USUARIOREGISTRO As String, ByVal str_NombreDataBase As String) As String
        ' Unlike the other public methods, returns a String: the new id on success, or on failure
        ' the validator messages or the exception text. Callers therefore have to tell an id from
        ' a message by its content. pID_SISTEMA is not validated.
        Dim vResp As String
        Dim vIdModulo As String
        Dim cncTBL As New SqlConnection
        Dim cmdTBL As New SqlCommand
        Dim prmTBL As New SqlParameter
        Dim vstrConn As String

        vResp = Validar_Datos_Insert_TBL_MODULO(pID_TIPMOD, pMOD_DESCRIPCION, pMOD_RUTA, pMOD_USUARIOREGISTRO)
        If vResp = "" Then
            Try
                'Conexion
                vstrConn = str_NombreDataBase

                ' In this method str_NombreDataBase is used directly as the SqlConnection
                ' connection string.
                cncTBL = New SqlConnection(vstrConn)
                cmdTBL = New SqlCommand("SP_SET_INSERT_TBL_MODULO ", cncTBL)
                ' With CommandType.StoredProcedure the values travel as typed parameters, so no
                ' quote doubling is done here, unlike the query and update methods.
                cmdTBL.CommandType = CommandType.StoredProcedure

                'Entrada
                prmTBL = New SqlParameter("@PIN_ID_SISTEMA", SqlDbType.Decimal, 100)
                prmTBL.Direction = ParameterDirection.Input
                ' The string is stored as is and converted to decimal only when the command
                ' executes. A non-numeric system id therefore throws at ExecuteNonQuery and ends
                ' in the Catch, which returns the exception text.
                prmTBL.Value = pID_SISTEMA
                cmdTBL.Parameters.Add(prmTBL)

                prmTBL = New SqlParameter("@PIN_MOD_DESCRIPCION", SqlDbType.NVarChar, 200)
                prmTBL.Direction = ParameterDirection.Input
                prmTBL.Value = pMOD_DESCRIPCION
                cmdTBL.Parameters.Add(prmTBL)

                prmTBL = New SqlParameter("@PIN_MOD_RUTA", SqlDbType.NVarChar, 100)
                prmTBL.Direction = ParameterDirection.Input
                prmTBL.Value = pMOD_RUTA
                cmdTBL.Parameters.Add(prmTBL)

                prmTBL = New SqlParameter("@PIN_MOD_TIPO", SqlDbType.Decimal, 100)
                prmTBL.Direction = ParameterDirection.Input
                ' The validator has already checked this value to be numeric, whole, non-negative
                ' and not "0". The exception is "T", which skips those checks: "T" then fails the
                ' decimal conversion at execution, and the call returns the exception text.
                prmTBL.Value = pID_TIPMOD
                cmdTBL.Parameters.Add(prmTBL)

                prmTBL = New SqlParameter("@PIN_MOD_USUARIOREGISTRO", SqlDbType.NVarChar, 100)
                prmTBL.Direction = ParameterDirection.Input
                prmTBL.Value = pMOD_USUARIOREGISTRO
                cmdTBL.Parameters.Add(prmTBL)

                'Salida
                prmTBL = New SqlParameter("@POU_ID_MODULO", SqlDbType.Decimal, 100)
                ' The id is read back from this parameter after execution, so the procedure must
                ' assign it.
                prmTBL.Direction = ParameterDirection.Output
                cmdTBL.Parameters.Add(prmTBL)

                ' The connection is open only for the single ExecuteNonQuery and is closed right
                ' after it.
                cncTBL.Open()
                cmdTBL.ExecuteNonQuery()
                cncTBL.Close()

                ' Output values stay on the command after the connection closes. A decimal 15
                ' comes back as "15". If the procedure leaves the parameter NULL, Convert.ToString
                ' turns DBNull into an empty string, and that empty string is returned as the id.
                vIdModulo = Convert.ToString(cmdTBL.Parameters.Item("@POU_ID_MODULO").Value)
                Return vIdModulo
            Catch ex As Exception
                ' Close does not throw on a connection that never opened or is already closed, so
                ' this line works whichever step failed: Open, parameter conversion or execution.
                cncTBL.Close()
                Return ex.Message
            End Try
        Else
            ' Validation messages use the same String result that carries an id on success.
            Return vResp
        End If
    End Function

    'modificar MODULO
    Public Function F_SET_UPDATE_TBL_MODULO(ByVal pID_MODULO As String, ByVal pID_SISTEMA As String, ByVal pMOD_DESCRIPCION As String, ByVal pMOD_RUTA As String, ByVal pID_TIPMOD As String, ByVal pMOD_USUARIOREGISTRO As String, ByVal pMOD_STATUS As String, ByVal str_NombreDataBase As String) As DataSet
        ' Runs SP_SET_UPDATE_TBL_MODULO with all seven values; results and errors have the same
        ' shape as in F_GET_TBL_MODULO. pID_SISTEMA is not validated.
        Dim dts_datos As New DataSet
        Dim vResp As String
        vResp = Validar_Datos_Update_TBL_MODULO(pID_MODULO, pID_TIPMOD, pMOD_DESCRIPCION, pMOD_RUTA, pMOD_USUARIOREGISTRO, pMOD_STATUS)
        If vResp = "" Then
            Try
                ' Argument order here is id, system, description, route, type, user, status. This
                ' differs from the order of the validator's parameters; the procedure call must
                ' keep this order.
                str_cadenaSQL = "SP_SET_UPDATE_TBL_MODULO '" & Replace(pID_MODULO, "'", "''") & "', '" & Replace(pID_SISTEMA, "'", "''") & "', '" & Replace(pMOD_DESCRIPCION, "'", "''") & "', '" & Replace(pMOD_RUTA, "'", "''") & "', '" & Replace(pID_TIPMOD, "'", "''") & "', '" & Replace(pMOD_USUARIOREGISTRO, "'", "''") & "', '" & Replace(pMOD_STATUS, "'", "''") & "'"
                ' Uses EjecutaQuerySQL rather than TraeDataSetSQL, and returns its data set
                ' unchanged.
                dts_datos = EjecutaQuerySQL(str_cadenaSQL, str_NombreDataBase)
                Return dts_datos
            Catch ex As Exception
                Return FG_Validaciones.CreaDataSetError("0", ex.Message)
            End Try
        Else
            Return FG_Validaciones.CreaDataSetError("0", vResp)
        End If

    End Function

    'modificar ESTADO MODULO
    Public Function F_SET_UPDATE_STS_TBL_MODULO(ByVal pID_MODULO As String, ByVal pMOD_USUARIOREGISTRO As String, ByVal pMOD_STATUS As String, ByVal str_NombreDataBase As String) As DataSet
        ' Changes only the status, through SP_SET_UPDATE_TBL_MODULO_STS, with three quoted
        ' arguments in the order id, user, status.
        Dim dts_datos As New DataSet
        Dim vResp As String
        vResp = Validar_Datos_Update_Sts_TBL_MODULO(pID_MODULO, pMOD_USUARIOREGISTRO, pMOD_STATUS)
        If vResp = "" Then
            Try
                ' Quote doubling works as in the query method: each value stays a single literal.
                str_cadenaSQL = "SP_SET_UPDATE_TBL_MODULO_STS '" & Replace(pID_MODULO, "'", "''") & "', '" & Replace(pMOD_USUARIOREGISTRO, "'", "''") & "', '" & Replace(pMOD_STATUS, "'", "''") & "' "
                dts_datos = EjecutaQuerySQL(str_cadenaSQL, str_NombreDataBase)
                Return dts_datos
            Catch ex As Exception
                Return FG_Validaciones.CreaDataSetError("0", ex.Message)
            End Try
        Else
            Return FG_Validaciones.CreaDataSetError("0", vResp)
        End If

    End Function

    ''' <summary>
    ''' Checks the query filters. Every rule is tested on its own, and each failure adds its own
    ''' message, so one bad value can produce several messages. Example: pID_MODULO = "-3.5" passes
    ''' IsNumeric, then gets the negative message (Val gives -3.5) and the decimal message (the dot
    ''' is at index 2).
    ''' </summary>
    Private Function Validar_Datos_Get_TBL_MODULO(ByVal pID_MODULO As String, ByVal pID_TIPMOD As String, ByVal pMOD_DESCRIPCION As String, ByVal pMOD_RUTA As String, ByVal pMOD_STATUS As String) As String
        Dim vMsnError As String
        vMsnError = ""
        Try
            If pID_MODULO <> "T" Then
                ' Only the empty string and a single space count as blank; a value of two spaces
                ' is not caught by this rule.
                If pID_MODULO = "" Or pID_MODULO = " " Then
                    vMsnError += "El campo: pID_MODULO, no acepta valor blanco o espacio. <br>"
                End If
                If pID_MODULO <> "T" Then
                    If Not IsNumeric(pID_MODULO) Then
                        vMsnError += "El campo: pID_MODULO, solo se aceptan valores númericos. <br>"
                    End If
                End If
                If pID_MODULO <> "T" Then
                    ' Example: "-4" passes IsNumeric, and Val gives -4, so the negative message is
                    ' added.
                    If Val(pID_MODULO) < 0 Then
                        vMsnError += "El campo: pID_MODULO, no se aceptan valores negativos. <br>"
                    End If
                End If
                If pID_MODULO <> "T" Then
                    ' Because the test is IndexOf greater than 0, a dot at index 0 is not counted:
                    ' ".5" gets no decimal message, and Val(".5") is 0.5, so it is not negative
                    ' either.
                    If pID_MODULO.IndexOf(".", 0) > 0 Then
                        vMsnError += "El campo: pID_MODULO, no se aceptan valores decimales. <br>"
                    End If
                End If
            End If

            ' Same four rules as the module id, applied to the type id. In this query validator
            ' "0" is allowed as a filter value.
            If pID_TIPMOD <> "T" Then
                If pID_TIPMOD = "" Or pID_TIPMOD = " " Then
                    vMsnError += "El campo: pID_TIPMOD, no acepta valor blanco o espacio. <br>"
                End If
                If pID_TIPMOD <> "T" Then
                    If Not IsNumeric(pID_TIPMOD) Then
                        vMsnError += "El campo: pID_TIPMOD, solo se aceptan valores númericos. <br>"
                    End If
                End If
                If pID_TIPMOD <> "T" Then
                    If Val(pID_TIPMOD) < 0 Then
                        vMsnError += "El campo: pID_TIPMOD, no se aceptan valores negativos. <br>"
                    End If
                End If
                If pID_TIPMOD <> "T" Then
                    If pID_TIPMOD.IndexOf(".", 0) > 0 Then
                        vMsnError += "El campo: pID_TIPMOD, no se aceptan valores decimales. <br>"
                    End If
                End If
            End If

            If pMOD_DESCRIPCION <> "T" Then
                If pMOD_DESCRIPCION = "" Or pMOD_DESCRIPCION = " " Then
                    vMsnError += "El campo: pMOD_DESCRIPCION, no acepta valor blanco o espacio. <br>"
                End If
                If pMOD_DESCRIPCION <> "T" Then
                    ' A text field is refused when the whole value is numeric, so "123" fails
                    ' while "123abc" passes.
                    If IsNumeric(pMOD_DESCRIPCION) Then
                        vMsnError += "El campo: pMOD_DESCRIPCION, solo se aceptan valores texto. <br>"
                    End If
                End If
                If pMOD_DESCRIPCION <> "T" Then
                    ' Val reads only the leading number, so "-5abc" gets the negative message even
                    ' though it passes the text rule.
                    If Val(pMOD_DESCRIPCION) < 0 Then
                        vMsnError += "El campo: pMOD_DESCRIPCION, no se aceptan valores negativos. <br>"
                    End If
                End If
                If pMOD_DESCRIPCION <> "T" Then
                    ' In this query validator a dot after the first character is refused in text
                    ' fields too, so "Menu.Main" as a description filter adds the decimal message.
                    If pMOD_DESCRIPCION.IndexOf(".", 0) > 0 Then
                        vMsnError += "El campo: pMOD_DESCRIPCION, no se aceptan valores decimales. <br>"
                    End If
                End If
                If pMOD_DESCRIPCION <> "T" Then
                    ' The limits count characters of the .NET string: 200 for the description, 100
                    ' for the route.
                    If pMOD_DESCRIPCION.Length > 200 Then
                        vMsnError += "El campo: pMOD_DESCRIPCION, supera la longitud permitida. Longitud Permitida: 200.<br>"
                    End If
                End If
            End If

            If pMOD_RUTA <> "T" Then
                If pMOD_RUTA = "" Or pMOD_RUTA = " " Then
                    vMsnError += "El campo: pMOD_RUTA, no acepta valor blanco o espacio. <br>"
                End If
                If pMOD_RUTA <> "T" Then
                    If IsNumeric(pMOD_RUTA) Then
                        vMsnError += "El campo: pMOD_RUTA, solo se aceptan valores texto. <br>"
                    End If
                End If
                If pMOD_RUTA <> "T" Then
                    If Val(pMOD_RUTA) < 0 Then
                        vMsnError += "El campo: pMOD_RUTA, no se aceptan valores negativos. <br>"
                    End If
                End If
                If pMOD_RUTA <> "T" Then
                    ' A route such as "Admin/page.aspx" is rejected here by the dot rule; the
                    ' insert and update validators have no such rule and accept it.
                    If pMOD_RUTA.IndexOf(".", 0) > 0 Then
                        vMsnError += "El campo: pMOD_RUTA, no se aceptan valores decimales. <br>"
                    End If
                End If
                If pMOD_RUTA <> "T" Then
                    If pMOD_RUTA.Length > 100 Then
                        vMsnError += "El campo: pMOD_RUTA, supera la longitud permitida. Longitud Permitida: 100.<br>"
                    End If
                End If
            End If

            If pMOD_STATUS <> "T" Then
                If pMOD_STATUS = "" Or pMOD_STATUS = " " Then
                    vMsnError += "El campo: pMOD_STATUS, no acepta valor blanco o espacio. <br>"
                End If
                If pMOD_STATUS <> "T" Then
                    ' Status is handled as a numeric field; for example "A" gets the numeric
                    ' message.
                    If Not IsNumeric(pMOD_STATUS) Then
                        vMsnError += "El campo: pMOD_STATUS, solo se aceptan valores númericos. <br>"
                    End If
                End If
                If pMOD_STATUS <> "T" Then
                    If Val(pMOD_STATUS) < 0 Then
                        vMsnError += "El campo: pMOD_STATUS, no se aceptan valores negativos. <br>"
                    End If
                End If
                If pMOD_STATUS <> "T" Then
                    If pMOD_STATUS.IndexOf(".", 0) > 0 Then
                        vMsnError += "El campo: pMOD_STATUS, no se aceptan valores decimales. <br>"
                    End If
                End If
            End If
            ' An empty string here is the signal that the query may run.
            Return vMsnError
        Catch ex As Exception
            ' Reached, for example, when a Nothing argument gets to .IndexOf or .Length. The
            ' messages collected so far are replaced by the exception text, which is not empty, so
            ' the caller still takes its error branch.
            vMsnError = ex.Message
            Return vMsnError
        End Try
    End Function

    ''' <summary>
    ''' Follows the query validator's pattern and adds a rule against the exact value "0". The text
    ''' fields drop the negative and decimal rules, so descriptions and routes may contain dots.
    ''' </summary>
    Private Function Validar_Datos_Insert_TBL_MODULO(ByVal pID_TIPMOD As String, ByVal pMOD_DESCRIPCION As String, ByVal pMOD_RUTA As String, ByVal pMOD_USUARIOREGISTRO As String) As String
        Dim vMsnError As String
        vMsnError = ""
        Try

            If pID_TIPMOD <> "T" Then
                If pID_TIPMOD = "" Or pID_TIPMOD = " " Then
                    vMsnError += "El campo: pID_TIPMOD, no acepta valor blanco o espacio. <br>"
                End If
                If pID_TIPMOD <> "T" Then
                    If Not IsNumeric(pID_TIPMOD) Then
                        vMsnError += "El campo: pID_TIPMOD, solo se aceptan valores númericos. <br>"
                    End If
                End If
                If pID_TIPMOD <> "T" Then
                    ' The zero rule compares text, so only "0" itself is refused: "00" passes
                    ' every rule, and "0.0" gets only the decimal message.
                    If pID_TIPMOD = "0" Then
                        vMsnError += "El campo: pID_TIPMOD, no acepta valor CERO (0). <br>"
                    End If
                End If
                If pID_TIPMOD <> "T" Then
                    If Val(pID_TIPMOD) < 0 Then
                        vMsnError += "El campo: pID_TIPMOD, no se aceptan valores negativos. <br>"
                    End If
                End If
                If pID_TIPMOD <> "T" Then
                    If pID_TIPMOD.IndexOf(".", 0) > 0 Then
                        vMsnError += "El campo: pID_TIPMOD, no se aceptan valores decimales. <br>"
                    End If
                End If
            End If

            If pMOD_DESCRIPCION <> "T" Then
                If pMOD_DESCRIPCION = "" Or pMOD_DESCRIPCION = " " Then
                    vMsnError += "El campo: pMOD_DESCRIPCION, no acepta valor blanco o espacio. <br>"
                End If
                If pMOD_DESCRIPCION <> "T" Then
                    If IsNumeric(pMOD_DESCRIPCION) Then
                        vMsnError += "El campo: pMOD_DESCRIPCION, solo se aceptan valores texto. <br>"
                    End If
                End If
                If pMOD_DESCRIPCION <> "T" Then
                    ' "0" is numeric, so a description of "0" gets both the text message and this
                    ' zero message.
                    If pMOD_DESCRIPCION = "0" Then
                        vMsnError += "El campo: pMOD_DESCRIPCION, no acepta valor CERO (0). <br>"
                    End If
                End If

                If pMOD_DESCRIPCION <> "T" Then
                    If pMOD_DESCRIPCION.Length > 200 Then
                        vMsnError += "El campo: pMOD_DESCRIPCION, supera la longitud permitida. Longitud Permitida: 200.<br>"
                    End If
                End If
            End If

            If pMOD_RUTA <> "T" Then
                If pMOD_RUTA = "" Or pMOD_RUTA = " " Then
                    vMsnError += "El campo: pMOD_RUTA, no acepta valor blanco o espacio. <br>"
                End If
                If pMOD_RUTA <> "T" Then
                    If IsNumeric(pMOD_RUTA) Then
                        vMsnError += "El campo: pMOD_RUTA, solo se aceptan valores texto. <br>"
                    End If
                End If
                If pMOD_RUTA <> "T" Then
                    If pMOD_RUTA = "0" Then
                        vMsnError += "El campo: pMOD_RUTA, no acepta valor CERO (0). <br>"
                    End If
                End If

                If pMOD_RUTA <> "T" Then
                    ' A route of exactly 100 characters is accepted; 101 adds the length message.
                    If pMOD_RUTA.Length > 100 Then
                        vMsnError += "El campo: pMOD_RUTA, supera la longitud permitida. Longitud Permitida: 100.<br>"
                    End If
                End If
            End If

            If pMOD_USUARIOREGISTRO <> "T" Then
                If pMOD_USUARIOREGISTRO = "" Or pMOD_USUARIOREGISTRO = " " Then
                    vMsnError += "El campo: pMOD_USUARIOREGISTRO, no acepta valor blanco o espacio. <br>"
                End If
                If pMOD_USUARIOREGISTRO <> "T" Then
                    If IsNumeric(pMOD_USUARIOREGISTRO) Then
                        vMsnError += "El campo: pMOD_USUARIOREGISTRO, solo se aceptan valores texto. <br>"
                    End If
                End If
                If pMOD_USUARIOREGISTRO <> "T" Then
                    If pMOD_USUARIOREGISTRO = "0" Then
                        vMsnError += "El campo: pMOD_USUARIOREGISTRO, no acepta valor CERO (0). <br>"
                    End If
                End If

                If pMOD_USUARIOREGISTRO <> "T" Then
                    ' User names longer than 30 characters are refused here, before the insert's
                    ' parameter, declared with size 100, is ever reached.
                    If pMOD_USUARIOREGISTRO.Length > 30 Then
                        vMsnError += "El campo: pMOD_USUARIOREGISTRO, supera la longitud permitida. Longitud Permitida: 30.<br>"
                    End If
                End If
            End If
            ' All fields are checked in one pass, so the caller receives every message at once.
            Return vMsnError
        Catch ex As Exception
            vMsnError = ex.Message
            Return vMsnError
        End Try
    End Function

    ''' <summary>
    ''' Combines the insert rules with checks on the module id and the status. Every numeric field
    ''' here also refuses the exact value "0", which the query validator allows: a status of "0" can
    ''' be used as a filter but cannot be written through this method.
    ''' </summary>
    Private Function Validar_Datos_Update_TBL_MODULO(ByVal pID_MODULO As String, ByVal pID_TIPMOD As String, ByVal pMOD_DESCRIPCION As String, ByVal pMOD_RUTA As String, ByVal pMOD_USUARIOREGISTRO As String, ByVal pMOD_STATUS As String) As String
        Dim vMsnError As String
        vMsnError = ""
        Try

            If pID_MODULO <> "T" Then
                If pID_MODULO = "" Or pID_MODULO = " " Then
                    vMsnError += "El campo: pID_MODULO, no acepta valor blanco o espacio. <br>"
                End If
                If pID_MODULO <> "T" Then
                    If Not IsNumeric(pID_MODULO) Then
                        vMsnError += "El campo: pID_MODULO, solo se aceptan valores númericos. <br>"
                    End If
                End If
                If pID_MODULO <> "T" Then
                    ' Example: "0" adds only this message, since it is numeric, not negative and
                    ' has no dot. "5" passes every rule.
                    If pID_MODULO = "0" Then
                        vMsnError += "El campo: pID_MODULO, no acepta valor CERO (0). <br>"
                    End If
                End If
                If pID_MODULO <> "T" Then
                    If Val(pID_MODULO) < 0 Then
                        vMsnError += "El campo: pID_MODULO, no se aceptan valores negativos. <br>"
                    End If
                End If
                If pID_MODULO <> "T" Then
                    If pID_MODULO.IndexOf(".", 0) > 0 Then
                        vMsnError += "El campo: pID_MODULO, no se aceptan valores decimales. <br>"
                    End If
                End If
            End If

            If pID_TIPMOD <> "T" Then
                If pID_TIPMOD = "" Or pID_TIPMOD = " " Then
                    vMsnError += "El campo: pID_TIPMOD, no acepta valor blanco o espacio. <br>"
                End If
                If pID_TIPMOD <> "T" Then
                    If Not IsNumeric(pID_TIPMOD) Then
                        vMsnError += "El campo: pID_TIPMOD, solo se aceptan valores númericos. <br>"
                    End If
                End If
                If pID_TIPMOD <> "T" Then
                    If pID_TIPMOD = "0" Then
                        vMsnError += "El campo: pID_TIPMOD, no acepta valor CERO (0). <br>"
                    End If
                End If
                If pID_TIPMOD <> "T" Then
                    If Val(pID_TIPMOD) < 0 Then
                        vMsnError += "El campo: pID_TIPMOD, no se aceptan valores negativos. <br>"
                    End If
                End If
                If pID_TIPMOD <> "T" Then
                    If pID_TIPMOD.IndexOf(".", 0) > 0 Then
                        vMsnError += "El campo: pID_TIPMOD, no se aceptan valores decimales. <br>"
                    End If
                End If
            End If

            If pMOD_DESCRIPCION <> "T" Then
                If pMOD_DESCRIPCION = "" Or pMOD_DESCRIPCION = " " Then
                    vMsnError += "El campo: pMOD_DESCRIPCION, no acepta valor blanco o espacio. <br>"
                End If
                If pMOD_DESCRIPCION <> "T" Then
                    If IsNumeric(pMOD_DESCRIPCION) Then
                        vMsnError += "El campo: pMOD_DESCRIPCION, solo se aceptan valores texto. <br>"
                    End If
                End If
                If pMOD_DESCRIPCION <> "T" Then
                    If pMOD_DESCRIPCION = "0" Then
                        vMsnError += "El campo: pMOD_DESCRIPCION, no acepta valor CERO (0). <br>"
                    End If
                End If

                If pMOD_DESCRIPCION <> "T" Then
                    If pMOD_DESCRIPCION.Length > 200 Then
                        vMsnError += "El campo: pMOD_DESCRIPCION, supera la longitud permitida. Longitud Permitida: 200.<br>"
                    End If
                End If
            End If

            If pMOD_RUTA <> "T" Then
                If pMOD_RUTA = "" Or pMOD_RUTA = " " Then
                    ' "T" skips all route rules, so the update procedure then receives 'T' as the
                    ' route.
                    vMsnError += "El campo: pMOD_RUTA, no acepta valor blanco o espacio. <br>"
                End If
                If pMOD_RUTA <> "T" Then
                    If IsNumeric(pMOD_RUTA) Then
                        vMsnError += "El campo: pMOD_RUTA, solo se aceptan valores texto. <br>"
                    End If
                End If
                If pMOD_RUTA <> "T" Then
                    If pMOD_RUTA = "0" Then
                        vMsnError += "El campo: pMOD_RUTA, no acepta valor CERO (0). <br>"
                    End If
                End If

                If pMOD_RUTA <> "T" Then
                    If pMOD_RUTA.Length > 100 Then
                        vMsnError += "El campo: pMOD_RUTA, supera la longitud permitida. Longitud Permitida: 100.<br>"
                    End If
                End If
            End If


            If pMOD_USUARIOREGISTRO <> "T" Then
                If pMOD_USUARIOREGISTRO = "" Or pMOD_USUARIOREGISTRO = " " Then
                    vMsnError += "El campo: pMOD_USUARIOREGISTRO, no acepta valor blanco o espacio. <br>"
                End If
                If pMOD_USUARIOREGISTRO <> "T" Then
                    If IsNumeric(pMOD_USUARIOREGISTRO) Then
                        vMsnError += "El campo: pMOD_USUARIOREGISTRO, solo se aceptan valores texto. <br>"
                    End If
                End If
                If pMOD_USUARIOREGISTRO <> "T" Then
                    If pMOD_USUARIOREGISTRO = "0" Then
                        vMsnError += "El campo: pMOD_USUARIOREGISTRO, no acepta valor CERO (0). <br>"
                    End If
                End If

                If pMOD_USUARIOREGISTRO <> "T" Then
                    ' Same 30-character limit as in the insert validator.
                    If pMOD_USUARIOREGISTRO.Length > 30 Then
                        vMsnError += "El campo: pMOD_USUARIOREGISTRO, supera la longitud permitida. Longitud Permitida: 30.<br>"
                    End If
                End If
            End If

            If pMOD_STATUS <> "T" Then
                If pMOD_STATUS = "" Or pMOD_STATUS = " " Then
                    vMsnError += "El campo: pMOD_STATUS, no acepta valor blanco o espacio. <br>"
                End If
                If pMOD_STATUS <> "T" Then
                    If Not IsNumeric(pMOD_STATUS) Then
                        vMsnError += "El campo: pMOD_STATUS, solo se aceptan valores númericos. <br>"
                    End If
                End If
                If pMOD_STATUS <> "T" Then
                    If pMOD_STATUS = "0" Then
                        ' Example: status "0" adds only this message, while "2" passes every
                        ' status rule.
                        vMsnError += "El campo: pMOD_STATUS, no acepta valor CERO (0). <br>"
                    End If
                End If
                If pMOD_STATUS <> "T" Then
                    If Val(pMOD_STATUS) < 0 Then
                        vMsnError += "El campo: pMOD_STATUS, no se aceptan valores negativos. <br>"
                    End If
                End If
                If pMOD_STATUS <> "T" Then
                    If pMOD_STATUS.IndexOf(".", 0) > 0 Then
                        vMsnError += "El campo: pMOD_STATUS, no se aceptan valores decimales. <br>"
                    End If
                End If
            End If
            ' Messages from different fields are simply concatenated in field order: id, type,
            ' description, route, user, status.
            Return vMsnError
        Catch ex As Exception
            vMsnError = ex.Message
            Return vMsnError
        End Try
    End Function

    ''' <summary>
    ''' Applies the full update validator's rules to the id, user and status fields only, so those
    ''' three fields accept and refuse the same values in both update paths.
    ''' </summary>
    Private Function Validar_Datos_Update_Sts_TBL_MODULO(ByVal pID_MODULO As String, ByVal pMOD_USUARIOREGISTRO As String, ByVal pMOD_STATUS As String) As String
        Dim vMsnError As String
        vMsnError = ""
        Try
            If pID_MODULO <> "T" Then
                If pID_MODULO = "" Or pID_MODULO = " " Then
                    vMsnError += "El campo: pID_MODULO, no acepta valor blanco o espacio. <br>"
                End If
                If pID_MODULO <> "T" Then
                    If Not IsNumeric(pID_MODULO) Then
                        vMsnError += "El campo: pID_MODULO, solo se aceptan valores númericos. <br>"
                    End If
                End If
                If pID_MODULO <> "T" Then
                    ' As elsewhere, only the exact text "0" is refused; "00" passes.
                    If pID_MODULO = "0" Then
                        vMsnError += "El campo: pID_MODULO, no acepta valor CERO (0). <br>"
                    End If
                End If
                If pID_MODULO <> "T" Then
                    If Val(pID_MODULO) < 0 Then
                        vMsnError += "El campo: pID_MODULO, no se aceptan valores negativos. <br>"
                    End If
                End If
                If pID_MODULO <> "T" Then
                    If pID_MODULO.IndexOf(".", 0) > 0 Then
                        vMsnError += "El campo: pID_MODULO, no se aceptan valores decimales. <br>"
                    End If
                End If
            End If

            If pMOD_USUARIOREGISTRO <> "T" Then
                If pMOD_USUARIOREGISTRO = "" Or pMOD_USUARIOREGISTRO = " " Then
                    vMsnError += "El campo: pMOD_USUARIOREGISTRO, no acepta valor blanco o espacio. <br>"
                End If
                If pMOD_USUARIOREGISTRO <> "T" Then
                    If IsNumeric(pMOD_USUARIOREGISTRO) Then
                        ' A purely numeric user name such as "1234" is refused as not text.
                        vMsnError += "El campo: pMOD_USUARIOREGISTRO, solo se aceptan valores texto. <br>"
                    End If
                End If
                If pMOD_USUARIOREGISTRO <> "T" Then
                    If pMOD_USUARIOREGISTRO = "0" Then
                        vMsnError += "El campo: pMOD_USUARIOREGISTRO, no acepta valor CERO (0). <br>"
                    End If
                End If

                If pMOD_USUARIOREGISTRO <> "T" Then
                    If pMOD_USUARIOREGISTRO.Length > 30 Then
                        vMsnError += "El campo: pMOD_USUARIOREGISTRO, supera la longitud permitida. Longitud Permitida: 30.<br>"
                    End If
                End If
            End If


            If pMOD_STATUS <> "T" Then
                If pMOD_STATUS = "" Or pMOD_STATUS = " " Then
                    vMsnError += "El campo: pMOD_STATUS, no acepta valor blanco o espacio. <br>"
                End If
                If pMOD_STATUS <> "T" Then
                    If Not IsNumeric(pMOD_STATUS) Then
                        vMsnError += "El campo: pMOD_STATUS, solo se aceptan valores númericos. <br>"
                    End If
                End If
                If pMOD_STATUS <> "T" Then
                    If pMOD_STATUS = "0" Then
                        vMsnError += "El campo: pMOD_STATUS, no acepta valor CERO (0). <br>"
                    End If
                End If
                If pMOD_STATUS <> "T" Then
                    If Val(pMOD_STATUS) < 0 Then
                        vMsnError += "El campo: pMOD_STATUS, no se aceptan valores negativos. <br>"
                    End If
                End If
                If pMOD_STATUS <> "T" Then
                    ' A status of "1.0" passes IsNumeric and the sign test, but the dot at index 1
                    ' adds the decimal message.
                    If pMOD_STATUS.IndexOf(".", 0) > 0 Then
                        vMsnError += "El campo: pMOD_STATUS, no se aceptan valores decimales. <br>"
                    End If
                End If
            End If
            ' An empty result lets F_SET_UPDATE_STS_TBL_MODULO build and run its procedure call.
            Return vMsnError
        Catch ex As Exception
            vMsnError = ex.Message
            Return vMsnError
        End Try
    End Function

End Class
