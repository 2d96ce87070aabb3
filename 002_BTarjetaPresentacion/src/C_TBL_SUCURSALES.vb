''' <summary>
''' Reads and writes branch records through stored procedures: one lookup, one insert, a full
''' update, a status-only update and a map-link update. Each public method first calls its private
''' validator, which appends one message ending in "&lt;br&gt;" per broken rule, and only an empty
''' result lets the database step run. The lookup and the three updates build a call text of quoted
''' values, each passed through F_EscaparComilla, into str_cadenaSQL, while the insert binds typed
''' SqlParameters and reads back an output id. Failures come back as a DataSet from
''' FG_Validaciones.CreaDataSetError with code "0", except in the insert, which returns the message
''' text itself.
''' </summary>
Public Class C_TBL_SUCURSALES

    ''' <summary>
    ''' [get] Obtiene las sucursales permitiendo buscar por cualquier campo o varios a la vez
    ''' </summary>
    ''' <param name="pID_SUCURSAL">parametro de busqueda</param>
    ''' <param name="pCVE_DIVISION">parametro de busqueda</param>
    ''' <param name="pCVE_COMPANIA">parametro de busqueda</param>
    ''' <param name="pCVE_SUCURSAL">parametro de busqueda</param>
    ''' <param name="pSUC_DESCRIP_SUCURSAL">parametro de busqueda</param>
    ''' <param name="pSUC_CALLE_NO">parametro de busqueda</param>
    ''' <param name="pSUC_COLONIA">parametro de busqueda</param>
    ''' <param name="pSUC_DELEGACION_MPIO">parametro de busqueda</param>
    ''' <param name="pSUC_CIUDAD">parametro de busqueda</param>
    ''' <param name="pSUC_ESTADO">parametro de busqueda</param>
    ''' <param name="pSUC_URL_GOOGLE_MAPS">parametro de busqueda</param>
    ''' <param name="pSUC_STATUS">parametro de busqueda</param>
    ''' <returns>DataSet</returns>
    Public Function F_GET_TBL_SUCURSALES(ByVal pID_SUCURSAL As String,
                                         ByVal pCVE_DIVISION As String,
                                         ByVal pCVE_COMPANIA As String,
                                         ByVal pCVE_SUCURSAL As String,
                                         ByVal pSUC_DESCRIP_SUCURSAL As String,
                                         ByVal pSUC_CALLE_NO As String,
                                         ByVal pSUC_COLONIA As String,
                                         ByVal pSUC_DELEGACION_MPIO As String,
                                         ByVal pSUC_CIUDAD As String,
                                         ByVal pSUC_ESTADO As String,
                                         ByVal pSUC_URL_GOOGLE_MAPS As String,
                                         ByVal pSUC_STATUS As String,
                                         ByVal str_NombreDataBase As String) As DataSet

        ' ds_Datos starts as an empty DataSet, but every path below returns either the helper's
        ' result or an error DataSet, so this initial empty one never reaches the caller.
        Dim ds_Datos As New DataSet
        ' Validation runs before any SQL text is built, and the database helper is reached only
        ' when it returns an empty string. The connection argument str_NombreDataBase is not part
        ' of validation and goes to the helper unchecked.
        Dim str_Resultado As String = Validar_Datos_Get_TBL_SUCURSALES(pID_SUCURSAL,
                                                                       pCVE_DIVISION,
                                                                       pCVE_COMPANIA,
                                                                       pCVE_SUCURSAL,
                                                                       pSUC_DESCRIP_SUCURSAL,
                                                                       pSUC_CALLE_NO,
                                                                       pSUC_COLONIA,
                                                                       pSUC_DELEGACION_MPIO,
                                                                       pSUC_CIUDAD,
                                                                       pSUC_ESTADO,
                                                                       pSUC_URL_GOOGLE_MAPS,
                                                                       pSUC_STATUS)

        ' Any non-empty text counts as failure, including an exception message from the
        ' validator's own catch. Example: pCVE_DIVISION "ABCD" yields the length message, so the
        ' procedure is never called and the caller gets an error DataSet instead.
        If str_Resultado = "" Then
            ' Only building and running the query is guarded here; validation already caught its
            ' own exceptions and reported them as text.
            Try

                ' The call text is the procedure name, a space, then twelve values, each wrapped
                ' in single quotes and separated by ", ", in the same order as this method's
                ' parameters. Reordering these lines shifts every value into a different procedure
                ' parameter. A field sent as "T" skipped validation and is passed through verbatim
                ' as 'T'. str_cadenaSQL is not declared in this method, so it keeps the text after
                ' the call and each query method overwrites it.
                str_cadenaSQL = "SP_GET_TBL_SUCURSALES '" & F_EscaparComilla(pID_SUCURSAL) & "', " &
                                                         "'" & F_EscaparComilla(pCVE_DIVISION) & "', " &
                                                         "'" & F_EscaparComilla(pCVE_COMPANIA) & "', " &
                                                         "'" & F_EscaparComilla(pCVE_SUCURSAL) & "', " &
                                                         "'" & F_EscaparComilla(pSUC_DESCRIP_SUCURSAL) & "', " &
                                                         "'" & F_EscaparComilla(pSUC_CALLE_NO) & "', " &
                                                         "'" & F_EscaparComilla(pSUC_COLONIA) & "', " &
                                                         "'" & F_EscaparComilla(pSUC_DELEGACION_MPIO) & "', " &
                                                         "'" & F_EscaparComilla(pSUC_CIUDAD) & "', " &
                                                         "'" & F_EscaparComilla(pSUC_ESTADO) & "', " &
                                                         "'" & F_EscaparComilla(pSUC_URL_GOOGLE_MAPS) & "', " &
                                                         "'" & F_EscaparComilla(pSUC_STATUS) & "'"


                ' str_NombreDataBase is handed to TraeDataSetSQL unchanged, and the DataSet it
                ' returns is not inspected before being returned.
                ds_Datos = TraeDataSetSQL(str_cadenaSQL,
                                          str_NombreDataBase)

                ' On success the caller receives whatever TraeDataSetSQL produced; it is not
                ' checked for tables or rows here.
                Return ds_Datos

            Catch ex As Exception
                ' str_mensaje is also declared outside this method, so the last exception text
                ' remains in it after the call returns.
                str_mensaje = ex.Message
                ' Exceptions from building or running the query become an error DataSet with code
                ' "0" instead of propagating, so the caller gets a DataSet on both success and
                ' failure and must look inside it to tell which.
                Return FG_Validaciones.CreaDataSetError("0",
                                                        str_mensaje)
            End Try

        Else
            ' The accumulated validation messages, with their "<br>" separators, become the text
            ' of the error DataSet; no database work has been attempted at this point.
            Return FG_Validaciones.CreaDataSetError("0",
                                                    str_Resultado)
        End If

    End Function

    ''' <summary>
    ''' [set] Insert de la tabla
    ''' </summary>
    ''' <param name="pCVE_DIVISION"></param>
    ''' <param name="pCVE_COMPANIA"></param>
    ''' <param name="pCVE_SUCURSAL"></param>
    ''' <param name="pSUC_DESCRIP_SUCURSAL"></param>
    ''' <param name="pSUC_CALLE_NO"></param>
    ''' <param name="pSUC_COLONIA"></param>
    ''' <param name="pSUC_DELEGACION_MPIO"></param>
    ''' <param name="pSUC_CIUDAD"></param>
    ''' <param name="pSUC_ESTADO"></param>
    ''' <param name="pSUC_URL_GOOGLE_MAPS"></param>
    ''' <param name="pSUC_USUARIOREGISTRO"></param>
    ''' <returns>String</returns>
    Public Function F_SET_INSERT_TBL_SUCURSALES(ByVal pCVE_DIVISION As String,
                                                ByVal pCVE_COMPANIA As String,
                                                ByVal pCVE_SUCURSAL As String,
                                                ByVal pSUC_DESCRIP_SUCURSAL As String,
                                                ByVal pSUC_CALLE_NO As String,
                                                ByVal pSUC_COLONIA As String,
                                                ByVal pSUC_DELEGACION_MPIO As String,
                                                ByVal pSUC_CIUDAD As String,
                                                ByVal pSUC_ESTADO As String,
                                                ByVal pSUC_URL_GOOGLE_MAPS As String,
                                                ByVal pSUC_USUARIOREGISTRO As String,
                                                ByVal str_NombreDataBase As String) As String

        ' The single String result of this method can be the new id as text, the validation
        ' messages, or an exception message; all three come back the same way, so a caller tells
        ' them apart only by their content.
        Dim str_Resultado As String
        Dim str_resp_SP As String
        ' The connection and command are created up front so that the Close call in the catch
        ' block always has an object, even when building the real connection at the start of the
        ' Try throws; closing a never-opened SqlConnection does not raise an error.
        Dim SQLconx As New SqlClient.SqlConnection
        Dim SQLcms As New SqlClient.SqlCommand
        ' dtr_parametro is only a working variable: each parameter below is a new object, so
        ' reassigning it does not affect parameters already added to the collection.
        Dim dtr_parametro As New SqlClient.SqlParameter

        ' No id or status is validated here, matching the insert's inputs; the id is produced by
        ' the procedure and read back from the output parameter.
        str_Resultado = Validar_Datos_Insert_TBL_SUCURSALES(        pCVE_DIVISION,
                                                                    pCVE_COMPANIA,
                                                                    pCVE_SUCURSAL,
                                                                    pSUC_DESCRIP_SUCURSAL,
                                                                    pSUC_CALLE_NO,
                                                                    pSUC_COLONIA,
                                                                    pSUC_DELEGACION_MPIO,
                                                                    pSUC_CIUDAD,
                                                                    pSUC_ESTADO,
                                                                    pSUC_URL_GOOGLE_MAPS,
                                                                    pSUC_USUARIOREGISTRO)

        ' Only an empty validation result opens a connection; otherwise the messages are returned
        ' without touching the database.
        If str_Resultado = "" Then
            Try

                ' Here str_NombreDataBase is passed to the SqlConnection constructor, so it must
                ' hold a full connection string; the other methods pass the same argument to
                ' TraeDataSetSQL and EjecutaQuerySQL.
                SQLconx = New SqlClient.SqlConnection(str_NombreDataBase)
                ' With CommandType.StoredProcedure the procedure is called by name and the
                ' parameters below are bound by name, so unlike the text-built calls elsewhere,
                ' their order and quoting do not matter here.
                SQLcms = New SqlClient.SqlCommand("SP_SET_INSERT_TBL_SUCURSALES ", SQLconx)
                SQLcms.CommandType = CommandType.StoredProcedure

                ' Each parameter repeats one pattern: a new SqlParameter with name, type and size,
                ' marked Input, given the raw string, then added. The names must match the
                ' procedure's parameter names exactly. Values skip F_EscaparComilla because bound
                ' parameters carry quote characters as data.
                dtr_parametro = New SqlClient.SqlParameter("@PIN_CVE_DIVISION", SqlDbType.NVarChar, 100)
                dtr_parametro.Direction = ParameterDirection.Input
                dtr_parametro.Value = pCVE_DIVISION
                SQLcms.Parameters.Add(dtr_parametro)

                ' The company key is declared Decimal while its value is still a string; SqlClient
                ' converts it when the command executes. Validation only rejects blank, "0",
                ' negative and dotted values, so "T", which skips every check, or "12a" reach this
                ' conversion, fail there, and the exception message is returned.
                dtr_parametro = New SqlClient.SqlParameter("@PIN_CVE_COMPANIA", SqlDbType.Decimal, 100)
                dtr_parametro.Direction = ParameterDirection.Input
                dtr_parametro.Value = pCVE_COMPANIA
                SQLcms.Parameters.Add(dtr_parametro)

                ' The branch key follows the same Decimal conversion at execution time, with the
                ' same outcome for non-numeric text that passed validation.
                dtr_parametro = New SqlClient.SqlParameter("@PIN_CVE_SUCURSAL", SqlDbType.Decimal, 100)
                dtr_parametro.Direction = ParameterDirection.Input
                dtr_parametro.Value = pCVE_SUCURSAL
                SQLcms.Parameters.Add(dtr_parametro)

                ' The description is bound with size 100, while the validator already rejects
                ' anything over 50 characters, so the validator's limit is the one a caller meets.
                dtr_parametro = New SqlClient.SqlParameter("@PIN_SUC_DESCRIP_SUCURSAL", SqlDbType.NVarChar, 100)
                dtr_parametro.Direction = ParameterDirection.Input
                dtr_parametro.Value = pSUC_DESCRIP_SUCURSAL
                SQLcms.Parameters.Add(dtr_parametro)

                ' Street, colonia, municipality, city and state all use NVarChar size 100, the
                ' same limit their validation enforces.
                dtr_parametro = New SqlClient.SqlParameter("@PIN_SUC_CALLE_NO", SqlDbType.NVarChar, 100)
                dtr_parametro.Direction = ParameterDirection.Input
                dtr_parametro.Value = pSUC_CALLE_NO
                SQLcms.Parameters.Add(dtr_parametro)

                dtr_parametro = New SqlClient.SqlParameter("@PIN_SUC_COLONIA", SqlDbType.NVarChar, 100)
                dtr_parametro.Direction = ParameterDirection.Input
                dtr_parametro.Value = pSUC_COLONIA
                SQLcms.Parameters.Add(dtr_parametro)

                dtr_parametro = New SqlClient.SqlParameter("@PIN_SUC_DELEGACION_MPIO", SqlDbType.NVarChar, 100)
                dtr_parametro.Direction = ParameterDirection.Input
                dtr_parametro.Value = pSUC_DELEGACION_MPIO
                SQLcms.Parameters.Add(dtr_parametro)

                dtr_parametro = New SqlClient.SqlParameter("@PIN_SUC_CIUDAD", SqlDbType.NVarChar, 100)
                dtr_parametro.Direction = ParameterDirection.Input
                dtr_parametro.Value = pSUC_CIUDAD
                SQLcms.Parameters.Add(dtr_parametro)

                dtr_parametro = New SqlClient.SqlParameter("@PIN_SUC_ESTADO", SqlDbType.NVarChar, 100)
                dtr_parametro.Direction = ParameterDirection.Input
                dtr_parametro.Value = pSUC_ESTADO
                SQLcms.Parameters.Add(dtr_parametro)

                ' The link is bound with size 500, matching the 500-character limit in the insert
                ' validator. An empty link is accepted, since that validator has no blank check
                ' for this field.
                dtr_parametro = New SqlClient.SqlParameter("@PIN_SUC_URL_GOOGLE_MAPS", SqlDbType.NVarChar, 500)
                dtr_parametro.Direction = ParameterDirection.Input
                dtr_parametro.Value = pSUC_URL_GOOGLE_MAPS
                SQLcms.Parameters.Add(dtr_parametro)

                ' The registering user is capped at 30 characters by validation, below the 100
                ' declared here.
                dtr_parametro = New SqlClient.SqlParameter("@PIN_SUC_USUARIOREGISTRO", SqlDbType.NVarChar, 100)
                dtr_parametro.Direction = ParameterDirection.Input
                dtr_parametro.Value = pSUC_USUARIOREGISTRO
                SQLcms.Parameters.Add(dtr_parametro)

                ' @POU_ID_SUCURSAL is an Output parameter given no value; the procedure fills it
                ' and it is read back after execution.
                dtr_parametro = New SqlClient.SqlParameter("@POU_ID_SUCURSAL", SqlDbType.Decimal, 100)
                dtr_parametro.Direction = ParameterDirection.Output
                SQLcms.Parameters.Add(dtr_parametro)

                ' Open, execute and close run in that order. ExecuteNonQuery is used because only
                ' the output parameter matters, not any rows the procedure might return.
                SQLconx.Open()
                SQLcms.ExecuteNonQuery()
                SQLconx.Close()

                ' The output value is read from the parameter collection after the connection is
                ' closed. Convert.ToString turns a returned id of 57 into "57"; if the procedure
                ' leaves the output NULL, DBNull converts to an empty string and that is what the
                ' method returns.
                str_resp_SP = Convert.ToString(SQLcms.Parameters.Item("@POU_ID_SUCURSAL").Value)

                Return str_resp_SP

            Catch ex As Exception
                ' Close is repeated here because an exception from Open or ExecuteNonQuery skips
                ' the Close above. The message is returned as plain text, not wrapped in a DataSet
                ' as the other public methods do.
                SQLconx.Close()
                str_mensaje = ex.Message
                Return str_mensaje

            End Try
        Else
            ' Validation messages are returned as raw text with their "<br>" markers, in the same
            ' String slot that carries the new id on success.
            Return str_Resultado

        End If

    End Function

    ''' <summary>
    ''' [set] Update de la tabla
    ''' </summary>
    ''' <param name="pID_SUCURSAL"></param>
    ''' <param name="pCVE_DIVISION"></param>
    ''' <param name="pCVE_COMPANIA"></param>
    ''' <param name="pCVE_SUCURSAL"></param>
    ''' <param name="pSUC_DESCRIP_SUCURSAL"></param>
    ''' <param name="pSUC_CALLE_NO"></param>
    ''' <param name="pSUC_COLONIA"></param>
    ''' <param name="pSUC_DELEGACION_MPIO"></param>
    ''' <param name="pSUC_CIUDAD"></param>
    ''' <param name="pSUC_ESTADO"></param>
    ''' <param name="pSUC_URL_GOOGLE_MAPS"></param>
    ''' <param name="pSUC_USUARIOREGISTRO"></param>
    ''' <param name="pSUC_STATUS"></param>
    ''' <returns>DataSet</returns>
    Public Function F_SET_UPDATE_TBL_SUCURSALES(ByVal pID_SUCURSAL As String,
                                                ByVal pCVE_DIVISION As String,
                                                ByVal pCVE_COMPANIA As String,
                                                ByVal pCVE_SUCURSAL As String,
                                                ByVal pSUC_DESCRIP_SUCURSAL As String,
                                                ByVal pSUC_CALLE_NO As String,
                                                ByVal pSUC_COLONIA As String,
                                                ByVal pSUC_DELEGACION_MPIO As String,
                                                ByVal pSUC_CIUDAD As String,
                                                ByVal pSUC_ESTADO As String,
                                                ByVal pSUC_URL_GOOGLE_MAPS As String,
                                                ByVal pSUC_USUARIOREGISTRO As String,
                                                ByVal pSUC_STATUS As String,
                                                ByVal str_NombreDataBase As String) As DataSet

        ' As in the lookup, this initial empty DataSet is never returned; every path replaces it
        ' or returns an error DataSet.
        Dim ds_Datos As New DataSet
        ' Thirteen values are validated, including the id and status that the insert does not
        ' take; the link is held to 500 characters here, not the lookup's 300.
        Dim str_Resultado As String = Validar_Datos_Update_TBL_SUCURSALES(pID_SUCURSAL,
                                                                          pCVE_DIVISION,
                                                                          pCVE_COMPANIA,
                                                                          pCVE_SUCURSAL,
                                                                          pSUC_DESCRIP_SUCURSAL,
                                                                          pSUC_CALLE_NO,
                                                                          pSUC_COLONIA,
                                                                          pSUC_DELEGACION_MPIO,
                                                                          pSUC_CIUDAD,
                                                                          pSUC_ESTADO,
                                                                          pSUC_URL_GOOGLE_MAPS,
                                                                          pSUC_USUARIOREGISTRO,
                                                                          pSUC_STATUS)

        ' An empty string is the only success signal; one broken rule in any field stops the
        ' update entirely.
        If str_Resultado = "" Then
            Try

                ' Thirteen quoted, quote-doubled values follow the procedure name in the same
                ' order as this method's parameters. Adding or removing a column means keeping
                ' this list, the validator and the procedure in step, since values are matched by
                ' position only. str_cadenaSQL is overwritten here, replacing any text left by an
                ' earlier call.
                str_cadenaSQL = "SP_SET_UPDATE_TBL_SUCURSALES '" & F_EscaparComilla(pID_SUCURSAL) & "', " &
                                                             "'" & F_EscaparComilla(pCVE_DIVISION) & "', " &
                                                             "'" & F_EscaparComilla(pCVE_COMPANIA) & "', " &
                                                             "'" & F_EscaparComilla(pCVE_SUCURSAL) & "', " &
                                                             "'" & F_EscaparComilla(pSUC_DESCRIP_SUCURSAL) & "', " &
                                                             "'" & F_EscaparComilla(pSUC_CALLE_NO) & "', " &
                                                             "'" & F_EscaparComilla(pSUC_COLONIA) & "', " &
                                                             "'" & F_EscaparComilla(pSUC_DELEGACION_MPIO) & "', " &
                                                             "'" & F_EscaparComilla(pSUC_CIUDAD) & "', " &
                                                             "'" & F_EscaparComilla(pSUC_ESTADO) & "', " &
                                                             "'" & F_EscaparComilla(pSUC_URL_GOOGLE_MAPS) & "', " &
                                                             "'" & F_EscaparComilla(pSUC_USUARIOREGISTRO) & "', " &
                                                             "'" & F_EscaparComilla(pSUC_STATUS) & "'"

                ' Unlike the lookup, this goes through EjecutaQuerySQL; whatever DataSet it
                ' returns is passed back unchanged.
                ds_Datos = EjecutaQuerySQL(str_cadenaSQL,
                                           str_NombreDataBase)


                Return ds_Datos

            Catch ex As Exception
                str_mensaje = ex.Message
                ' Exceptions from building or running the update are reported as an error DataSet
                ' with code "0" rather than thrown.
                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)

            End Try

        Else
            ' The validation messages, joined by "<br>", become the error DataSet's text; the
            ' procedure is not called.
            Return FG_Validaciones.CreaDataSetError("0", str_Resultado)

        End If

    End Function

    ''' <summary>
    ''' [set] Update de la tabla, se utiliza unicamente para actualizar el status
    ''' </summary>
    ''' <param name="pID_SUCURSAL"></param>
    ''' <param name="pSUC_USUARIOREGISTRO"></param>
    ''' <param name="pSUC_STATUS"></param>
    ''' <returns>DataSet</returns>
    Public Function F_SET_UPDATE_STS_TBL_SUCURSALES(ByVal pID_SUCURSAL As String,
                                                    ByVal pSUC_USUARIOREGISTRO As String,
                                                    ByVal pSUC_STATUS As String,
                                                    ByVal str_NombreDataBase As String) As DataSet

        ' This initial DataSet is never returned; success returns the helper's result and failure
        ' an error DataSet.
        Dim ds_Datos As New DataSet
        ' Only the id, the registering user and the status are checked, since those are the only
        ' three values this call sends.
        Dim str_Resultado As String = Validar_Datos_Update_Sts_TBL_SUCURSALES(pID_SUCURSAL,
                                                                              pSUC_USUARIOREGISTRO,
                                                                              pSUC_STATUS)

        ' Any message, even one about a single field, blocks the status change.
        If str_Resultado = "" Then
            Try

                ' Three quoted values follow the procedure name, and the text ends with a space
                ' after the last quote, which SQL ignores. Example: id 7, user ABC and status 2
                ' give SP_SET_UPDATE_TBL_SUCURSALES_STS '7', 'ABC', '2' with a trailing space.
                str_cadenaSQL = "SP_SET_UPDATE_TBL_SUCURSALES_STS " &
                                    "'" & F_EscaparComilla(pID_SUCURSAL) & "', " &
                                    "'" & F_EscaparComilla(pSUC_USUARIOREGISTRO) & "', " &
                                    "'" & F_EscaparComilla(pSUC_STATUS) & "' "

                ' The status change runs through EjecutaQuerySQL like the full update, and its
                ' DataSet is returned as is.
                ds_Datos = EjecutaQuerySQL(str_cadenaSQL,
                                           str_NombreDataBase)


                Return ds_Datos

            Catch ex As Exception
                str_mensaje = ex.Message
                ' Failures while building or running the call become an error DataSet with code
                ' "0".
                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)

            End Try

        Else
            ' Validation messages are wrapped the same way as database errors, so the caller
            ' handles both through one DataSet shape.
            Return FG_Validaciones.CreaDataSetError("0", str_Resultado)

        End If

    End Function

    ''' <summary>
    ''' validar datos para la consulta de la tabla
    ''' </summary>
    ''' <param name="pID_SUCURSAL"></param>
    ''' <param name="pCVE_DIVISION"></param>
    ''' <param name="pCVE_COMPANIA"></param>
    ''' <param name="pCVE_SUCURSAL"></param>
    ''' <param name="pSUC_DESCRIP_SUCURSAL"></param>
    ''' <param name="pSUC_CALLE_NO"></param>
    ''' <param name="pSUC_COLONIA"></param>
    ''' <param name="pSUC_DELEGACION_MPIO"></param>
    ''' <param name="pSUC_CIUDAD"></param>
    ''' <param name="pSUC_ESTADO"></param>
    ''' <param name="pSUC_URL_GOOGLE_MAPS"></param>
    ''' <param name="pSUC_STATUS"></param>
    ''' <returns>String</returns>
    Private Function Validar_Datos_Get_TBL_SUCURSALES(ByVal pID_SUCURSAL As String,
                                                      ByVal pCVE_DIVISION As String,
                                                      ByVal pCVE_COMPANIA As String,
                                                      ByVal pCVE_SUCURSAL As String,
                                                      ByVal pSUC_DESCRIP_SUCURSAL As String,
                                                      ByVal pSUC_CALLE_NO As String,
                                                      ByVal pSUC_COLONIA As String,
                                                      ByVal pSUC_DELEGACION_MPIO As String,
                                                      ByVal pSUC_CIUDAD As String,
                                                      ByVal pSUC_ESTADO As String,
                                                      ByVal pSUC_URL_GOOGLE_MAPS As String,
                                                      ByVal pSUC_STATUS As String) As String

        ' All five validators follow this pattern: messages are appended and never returned early,
        ' so one call reports every broken rule at once, and an empty string means valid.
        Dim str_Resultado As String

        ' Starting from an empty string is what makes "no message appended" equal to success for
        ' the caller's test.
        str_Resultado = ""

        Try

            'validar campo: pID_SUCURSAL
            If pID_SUCURSAL <> "T" Then
                ' A field equal to "T" skips all of its checks through the enclosing If. Only the
                ' exact strings "" and " " count as blank; two spaces or a tab pass this check.
                If pID_SUCURSAL = "" Or pID_SUCURSAL = " " Then
                    str_Resultado &= "El campo: pID_SUCURSAL, no acepta valor blanco o espacio. <br>"
                End If

                If pID_SUCURSAL <> "T" Then
                    ' Zero is matched only as the literal "0"; "00" passes every check for this
                    ' field, since Val("00") is 0, which is not negative, and it has no dot.
                    If pID_SUCURSAL = "0" Then
                        str_Resultado &= "El campo: pID_SUCURSAL, no acepta valor CERO (0). <br>"
                    End If
                End If

                If pID_SUCURSAL <> "T" Then
                    ' Val reads the leading number and ignores what follows, so "-3" is flagged
                    ' while "abc" (Val 0) and "12x" (Val 12) are not; these checks do not require
                    ' the text to be numeric.
                    If Val(pID_SUCURSAL) < 0 Then
                        str_Resultado &= "El campo: pID_SUCURSAL, no se aceptan valores negativos. <br>"
                    End If
                End If

                If pID_SUCURSAL <> "T" Then
                    ' A dot counts only past the first character: "1.5" gives IndexOf 1 and is
                    ' rejected, while ".5" gives IndexOf 0 and passes.
                    If pID_SUCURSAL.IndexOf(".", 0) > 0 Then
                        str_Resultado &= "El campo: pID_SUCURSAL, no se aceptan valores decimales. <br>"
                    End If
                End If
            End If

            'validar campo: pCVE_DIVISION
            If pCVE_DIVISION <> "T" Then
                ' The division key is treated as text: it gets the blank and "0" checks plus a
                ' length limit, but no sign or decimal check, so "-1" is accepted here.
                If pCVE_DIVISION = "" Or pCVE_DIVISION = " " Then
                    str_Resultado &= "El campo: pCVE_DIVISION, no acepta valor blanco o espacio. <br>"
                End If

                If pCVE_DIVISION <> "T" Then
                    If pCVE_DIVISION = "0" Then
                        str_Resultado &= "El campo: pCVE_DIVISION, no acepta valor CERO (0). <br>"
                    End If
                End If

                If pCVE_DIVISION <> "T" Then
                    ' The limit is 3 characters measured by Length: "AB1" passes, "ABCD" with
                    ' length 4 adds the message.
                    If pCVE_DIVISION.Length > 3 Then
                        str_Resultado &= "El campo: pCVE_DIVISION, supera la longitud permitida. Longitud Permitida: 3.<br>"
                    End If
                End If
            End If

            'validar campo: pCVE_COMPANIA
            If pCVE_COMPANIA <> "T" Then
                ' The company key gets the same four checks as the id: not blank, not "0", not
                ' negative by Val, and no dot after the first character.
                If pCVE_COMPANIA = "" Or pCVE_COMPANIA = " " Then
                    str_Resultado &= "El campo: pCVE_COMPANIA, no acepta valor blanco o espacio. <br>"
                End If

                If pCVE_COMPANIA <> "T" Then
                    If pCVE_COMPANIA = "0" Then
                        str_Resultado &= "El campo: pCVE_COMPANIA, no acepta valor CERO (0). <br>"
                    End If
                End If

                If pCVE_COMPANIA <> "T" Then
                    If Val(pCVE_COMPANIA) < 0 Then
                        str_Resultado &= "El campo: pCVE_COMPANIA, no se aceptan valores negativos. <br>"
                    End If
                End If

                If pCVE_COMPANIA <> "T" Then
                    ' Example: "3" passes all four checks; "3.0" fails only this one, and "-3.0"
                    ' fails both the negative and decimal checks, adding two messages.
                    If pCVE_COMPANIA.IndexOf(".", 0) > 0 Then
                        str_Resultado &= "El campo: pCVE_COMPANIA, no se aceptan valores decimales. <br>"
                    End If
                End If
            End If

            'validar campo: pCVE_SUCURSAL
            If pCVE_SUCURSAL <> "T" Then
                ' The branch key uses the same four numeric-style checks as the company key, with
                ' no length limit.
                If pCVE_SUCURSAL = "" Or pCVE_SUCURSAL = " " Then
                    str_Resultado &= "El campo: pCVE_SUCURSAL, no acepta valor blanco o espacio. <br>"
                End If

                If pCVE_SUCURSAL <> "T" Then
                    If pCVE_SUCURSAL = "0" Then
                        str_Resultado &= "El campo: pCVE_SUCURSAL, no acepta valor CERO (0). <br>"
                    End If
                End If

                If pCVE_SUCURSAL <> "T" Then
                    ' Example: "-12" gives Val -12 and the negative message; " 12", with a leading
                    ' space, is not blank by the exact-match rule and Val skips the space, so it
                    ' passes.
                    If Val(pCVE_SUCURSAL) < 0 Then
                        str_Resultado &= "El campo: pCVE_SUCURSAL, no se aceptan valores negativos. <br>"
                    End If
                End If

                If pCVE_SUCURSAL <> "T" Then
                    If pCVE_SUCURSAL.IndexOf(".", 0) > 0 Then
                        str_Resultado &= "El campo: pCVE_SUCURSAL, no se aceptan valores decimales. <br>"
                    End If
                End If
            End If

            'validar campo: pSUC_DESCRIP_SUCURSAL
            If pSUC_DESCRIP_SUCURSAL <> "T" Then
                ' The description gets the text checks: blank, literal "0" and a length limit.
                If pSUC_DESCRIP_SUCURSAL = "" Or pSUC_DESCRIP_SUCURSAL = " " Then
                    str_Resultado &= "El campo: pSUC_DESCRIP_SUCURSAL, no acepta valor blanco o espacio. <br>"
                End If

                If pSUC_DESCRIP_SUCURSAL <> "T" Then
                    If pSUC_DESCRIP_SUCURSAL = "0" Then
                        str_Resultado &= "El campo: pSUC_DESCRIP_SUCURSAL, no acepta valor CERO (0). <br>"
                    End If
                End If

                If pSUC_DESCRIP_SUCURSAL <> "T" Then
                    ' The description is limited to 50 characters, tighter than the 100 used for
                    ' the street and area fields that follow.
                    If pSUC_DESCRIP_SUCURSAL.Length > 50 Then
                        str_Resultado &= "El campo: pSUC_DESCRIP_SUCURSAL, supera la longitud permitida. Longitud Permitida: 50.<br>"
                    End If
                End If
            End If

            'validar campo: pSUC_CALLE_NO
            If pSUC_CALLE_NO <> "T" Then
                ' Street, colonia, municipality, city and state all use the same three text checks
                ' with a 100-character limit.
                If pSUC_CALLE_NO = "" Or pSUC_CALLE_NO = " " Then
                    str_Resultado &= "El campo: pSUC_CALLE_NO, no acepta valor blanco o espacio. <br>"
                End If

                If pSUC_CALLE_NO <> "T" Then
                    If pSUC_CALLE_NO = "0" Then
                        str_Resultado &= "El campo: pSUC_CALLE_NO, no acepta valor CERO (0). <br>"
                    End If
                End If

                If pSUC_CALLE_NO <> "T" Then
                    ' Length counts characters, not bytes, so a 100-character value with accented
                    ' letters still passes.
                    If pSUC_CALLE_NO.Length > 100 Then
                        str_Resultado &= "El campo: pSUC_CALLE_NO, supera la longitud permitida. Longitud Permitida: 100.<br>"
                    End If
                End If
            End If

            'validar campo: pSUC_COLONIA
            If pSUC_COLONIA <> "T" Then
                ' A value of "0" is rejected for these text fields as well, even though they are
                ' not numbers.
                If pSUC_COLONIA = "" Or pSUC_COLONIA = " " Then
                    str_Resultado &= "El campo: pSUC_COLONIA, no acepta valor blanco o espacio. <br>"
                End If

                If pSUC_COLONIA <> "T" Then
                    If pSUC_COLONIA = "0" Then
                        str_Resultado &= "El campo: pSUC_COLONIA, no acepta valor CERO (0). <br>"
                    End If
                End If

                If pSUC_COLONIA <> "T" Then
                    If pSUC_COLONIA.Length > 100 Then
                        str_Resultado &= "El campo: pSUC_COLONIA, supera la longitud permitida. Longitud Permitida: 100.<br>"
                    End If
                End If
            End If

            'validar campo: pSUC_DELEGACION_MPIO
            If pSUC_DELEGACION_MPIO <> "T" Then
                If pSUC_DELEGACION_MPIO = "" Or pSUC_DELEGACION_MPIO = " " Then
                    str_Resultado &= "El campo: pSUC_DELEGACION_MPIO, no acepta valor blanco o espacio. <br>"
                End If

                If pSUC_DELEGACION_MPIO <> "T" Then
                    If pSUC_DELEGACION_MPIO = "0" Then
                        str_Resultado &= "El campo: pSUC_DELEGACION_MPIO, no acepta valor CERO (0). <br>"
                    End If
                End If

                If pSUC_DELEGACION_MPIO <> "T" Then
                    ' 101 characters or more adds the message; exactly 100 passes because the test
                    ' is strictly greater than.
                    If pSUC_DELEGACION_MPIO.Length > 100 Then
                        str_Resultado &= "El campo: pSUC_DELEGACION_MPIO, supera la longitud permitida. Longitud Permitida: 100.<br>"
                    End If
                End If
            End If

            'validar campo: pSUC_CIUDAD
            If pSUC_CIUDAD <> "T" Then
                If pSUC_CIUDAD = "" Or pSUC_CIUDAD = " " Then
                    str_Resultado &= "El campo: pSUC_CIUDAD, no acepta valor blanco o espacio. <br>"
                End If

                If pSUC_CIUDAD <> "T" Then
                    If pSUC_CIUDAD = "0" Then
                        str_Resultado &= "El campo: pSUC_CIUDAD, no acepta valor CERO (0). <br>"
                    End If
                End If

                If pSUC_CIUDAD <> "T" Then
                    ' Like the other address fields, the city is checked only for blank, "0" and
                    ' length.
                    If pSUC_CIUDAD.Length > 100 Then
                        str_Resultado &= "El campo: pSUC_CIUDAD, supera la longitud permitida. Longitud Permitida: 100.<br>"
                    End If
                End If
            End If

            'validar campo: pSUC_ESTADO
            If pSUC_ESTADO <> "T" Then
                If pSUC_ESTADO = "" Or pSUC_ESTADO = " " Then
                    str_Resultado &= "El campo: pSUC_ESTADO, no acepta valor blanco o espacio. <br>"
                End If

                If pSUC_ESTADO <> "T" Then
                    If pSUC_ESTADO = "0" Then
                        str_Resultado &= "El campo: pSUC_ESTADO, no acepta valor CERO (0). <br>"
                    End If
                End If

                If pSUC_ESTADO <> "T" Then
                    ' The state shares the 100-character limit of the other address fields.
                    If pSUC_ESTADO.Length > 100 Then
                        str_Resultado &= "El campo: pSUC_ESTADO, supera la longitud permitida. Longitud Permitida: 100.<br>"
                    End If
                End If
            End If

            'validar campo: pSUC_URL_GOOGLE_MAPS
            If pSUC_URL_GOOGLE_MAPS <> "T" Then
                ' The link is the only field here with no blank check, so an empty link passes;
                ' only the literal "0" and the length are checked.
                If pSUC_URL_GOOGLE_MAPS = "0" Then
                    str_Resultado &= "El campo: pSUC_URL_GOOGLE_MAPS, no acepta valor CERO (0). <br>"
                End If

                If pSUC_URL_GOOGLE_MAPS <> "T" Then
                    ' In the lookup the link limit is 300 characters, while the insert and update
                    ' validators allow 500, so a 400-character link passes those and is rejected
                    ' here.
                    If pSUC_URL_GOOGLE_MAPS.Length > 300 Then
                        str_Resultado &= "El campo: pSUC_URL_GOOGLE_MAPS, supera la longitud permitida. Longitud Permitida: 300.<br>"
                    End If
                End If
            End If

            'validar campo: pSUC_STATUS
            If pSUC_STATUS <> "T" Then
                ' The status gets the numeric-style checks used for ids: not blank, not "0", not
                ' negative by Val and no dot after the first character, with no length limit.
                If pSUC_STATUS = "" Or pSUC_STATUS = " " Then
                    str_Resultado &= "El campo: pSUC_STATUS, no acepta valor blanco o espacio. <br>"
                End If

                If pSUC_STATUS <> "T" Then
                    If pSUC_STATUS = "0" Then
                        str_Resultado &= "El campo: pSUC_STATUS, no acepta valor CERO (0). <br>"
                    End If
                End If

                If pSUC_STATUS <> "T" Then
                    ' Example: status "-1" is flagged as negative, while "1" passes all four
                    ' checks.
                    If Val(pSUC_STATUS) < 0 Then
                        str_Resultado &= "El campo: pSUC_STATUS, no se aceptan valores negativos. <br>"
                    End If
                End If

                If pSUC_STATUS <> "T" Then
                    If pSUC_STATUS.IndexOf(".", 0) > 0 Then
                        str_Resultado &= "El campo: pSUC_STATUS, no se aceptan valores decimales. <br>"
                    End If
                End If
            End If

            ' Reached only when no exception occurred; an empty string tells F_GET_TBL_SUCURSALES
            ' to build and run the query.
            Return str_Resultado


        Catch ex As Exception
            ' Any exception, such as calling Length or IndexOf on a Nothing argument, which still
            ' enters the checks because Nothing compares unequal to "T", replaces the messages
            ' collected so far with the exception text. That text is non-empty, so the caller
            ' still treats it as a failure.
            str_Resultado = ex.Message
            Return str_Resultado

        End Try

    End Function

    ''' <summary>
    ''' validar datos para el Insert de la tabla
    ''' </summary>
    ''' <param name="pCVE_DIVISION"></param>
    ''' <param name="pCVE_COMPANIA"></param>
    ''' <param name="pCVE_SUCURSAL"></param>
    ''' <param name="pSUC_DESCRIP_SUCURSAL"></param>
    ''' <param name="pSUC_CALLE_NO"></param>
    ''' <param name="pSUC_COLONIA"></param>
    ''' <param name="pSUC_DELEGACION_MPIO"></param>
    ''' <param name="pSUC_CIUDAD"></param>
    ''' <param name="pSUC_ESTADO"></param>
    ''' <param name="pSUC_URL_GOOGLE_MAPS"></param>
    ''' <param name="pSUC_USUARIOREGISTRO"></param>
    ''' <returns>String</returns>
    Private Function Validar_Datos_Insert_TBL_SUCURSALES(ByVal pCVE_DIVISION As String,
                                                         ByVal pCVE_COMPANIA As String,
                                                         ByVal pCVE_SUCURSAL As String,
                                                         ByVal pSUC_DESCRIP_SUCURSAL As String,
                                                         ByVal pSUC_CALLE_NO As String,
                                                         ByVal pSUC_COLONIA As String,
                                                         ByVal pSUC_DELEGACION_MPIO As String,
                                                         ByVal pSUC_CIUDAD As String,
                                                         ByVal pSUC_ESTADO As String,
                                                         ByVal pSUC_URL_GOOGLE_MAPS As String,
                                                         ByVal pSUC_USUARIOREGISTRO As String) As String

        ' Uses the lookup's rules for the shared fields, except that the link may have 500
        ' characters, and adds checks for the registering user.
        Dim str_Resultado As String

        ' Starts empty so that an insert with no broken rule returns "" and the caller proceeds to
        ' the database.
        str_Resultado = ""

        Try

            'validar campo: pCVE_DIVISION
            If pCVE_DIVISION <> "T" Then
                ' Example: division " " adds the blank message, and "0" adds the zero message;
                ' either one alone stops the insert.
                If pCVE_DIVISION = "" Or pCVE_DIVISION = " " Then
                    str_Resultado &= "El campo: pCVE_DIVISION, no acepta valor blanco o espacio. <br>"
                End If

                If pCVE_DIVISION <> "T" Then
                    If pCVE_DIVISION = "0" Then
                        str_Resultado &= "El campo: pCVE_DIVISION, no acepta valor CERO (0). <br>"
                    End If
                End If

                If pCVE_DIVISION <> "T" Then
                    If pCVE_DIVISION.Length > 3 Then
                        str_Resultado &= "El campo: pCVE_DIVISION, supera la longitud permitida. Longitud Permitida: 3.<br>"
                    End If
                End If
            End If

            'validar campo: pCVE_COMPANIA
            If pCVE_COMPANIA <> "T" Then
                ' Company and branch keys must pass the numeric-style checks here even though the
                ' procedure receives them as Decimal parameters; text like "12a" still passes
                ' these checks.
                If pCVE_COMPANIA = "" Or pCVE_COMPANIA = " " Then
                    str_Resultado &= "El campo: pCVE_COMPANIA, no acepta valor blanco o espacio. <br>"
                End If

                If pCVE_COMPANIA <> "T" Then
                    If pCVE_COMPANIA = "0" Then
                        str_Resultado &= "El campo: pCVE_COMPANIA, no acepta valor CERO (0). <br>"
                    End If
                End If

                If pCVE_COMPANIA <> "T" Then
                    If Val(pCVE_COMPANIA) < 0 Then
                        str_Resultado &= "El campo: pCVE_COMPANIA, no se aceptan valores negativos. <br>"
                    End If
                End If

                If pCVE_COMPANIA <> "T" Then
                    If pCVE_COMPANIA.IndexOf(".", 0) > 0 Then
                        str_Resultado &= "El campo: pCVE_COMPANIA, no se aceptan valores decimales. <br>"
                    End If
                End If
            End If

            'validar campo: pCVE_SUCURSAL
            If pCVE_SUCURSAL <> "T" Then
                ' The branch key rules match the company key's: not blank, not "0", not negative,
                ' no dot after the first character.
                If pCVE_SUCURSAL = "" Or pCVE_SUCURSAL = " " Then
                    str_Resultado &= "El campo: pCVE_SUCURSAL, no acepta valor blanco o espacio. <br>"
                End If

                If pCVE_SUCURSAL <> "T" Then
                    If pCVE_SUCURSAL = "0" Then
                        str_Resultado &= "El campo: pCVE_SUCURSAL, no acepta valor CERO (0). <br>"
                    End If
                End If

                If pCVE_SUCURSAL <> "T" Then
                    If Val(pCVE_SUCURSAL) < 0 Then
                        str_Resultado &= "El campo: pCVE_SUCURSAL, no se aceptan valores negativos. <br>"
                    End If
                End If

                If pCVE_SUCURSAL <> "T" Then
                    If pCVE_SUCURSAL.IndexOf(".", 0) > 0 Then
                        str_Resultado &= "El campo: pCVE_SUCURSAL, no se aceptan valores decimales. <br>"
                    End If
                End If
            End If

            'validar campo: pSUC_DESCRIP_SUCURSAL
            If pSUC_DESCRIP_SUCURSAL <> "T" Then
                ' The description keeps its 50-character limit, checked the same way as in the
                ' lookup.
                If pSUC_DESCRIP_SUCURSAL = "" Or pSUC_DESCRIP_SUCURSAL = " " Then
                    str_Resultado &= "El campo: pSUC_DESCRIP_SUCURSAL, no acepta valor blanco o espacio. <br>"
                End If

                If pSUC_DESCRIP_SUCURSAL <> "T" Then
                    If pSUC_DESCRIP_SUCURSAL = "0" Then
                        str_Resultado &= "El campo: pSUC_DESCRIP_SUCURSAL, no acepta valor CERO (0). <br>"
                    End If
                End If

                If pSUC_DESCRIP_SUCURSAL <> "T" Then
                    If pSUC_DESCRIP_SUCURSAL.Length > 50 Then
                        str_Resultado &= "El campo: pSUC_DESCRIP_SUCURSAL, supera la longitud permitida. Longitud Permitida: 50.<br>"
                    End If
                End If
            End If

            'validar campo: pSUC_CALLE_NO
            If pSUC_CALLE_NO <> "T" Then
                ' Street, colonia, municipality, city and state again use blank, "0" and a
                ' 100-character limit.
                If pSUC_CALLE_NO = "" Or pSUC_CALLE_NO = " " Then
                    str_Resultado &= "El campo: pSUC_CALLE_NO, no acepta valor blanco o espacio. <br>"
                End If

                If pSUC_CALLE_NO <> "T" Then
                    If pSUC_CALLE_NO = "0" Then
                        str_Resultado &= "El campo: pSUC_CALLE_NO, no acepta valor CERO (0). <br>"
                    End If
                End If

                If pSUC_CALLE_NO <> "T" Then
                    If pSUC_CALLE_NO.Length > 100 Then
                        str_Resultado &= "El campo: pSUC_CALLE_NO, supera la longitud permitida. Longitud Permitida: 100.<br>"
                    End If
                End If
            End If

            'validar campo: pSUC_COLONIA
            If pSUC_COLONIA <> "T" Then
                If pSUC_COLONIA = "" Or pSUC_COLONIA = " " Then
                    str_Resultado &= "El campo: pSUC_COLONIA, no acepta valor blanco o espacio. <br>"
                End If

                If pSUC_COLONIA <> "T" Then
                    If pSUC_COLONIA = "0" Then
                        str_Resultado &= "El campo: pSUC_COLONIA, no acepta valor CERO (0). <br>"
                    End If
                End If

                If pSUC_COLONIA <> "T" Then
                    If pSUC_COLONIA.Length > 100 Then
                        str_Resultado &= "El campo: pSUC_COLONIA, supera la longitud permitida. Longitud Permitida: 100.<br>"
                    End If
                End If
            End If

            'validar campo: pSUC_DELEGACION_MPIO
            If pSUC_DELEGACION_MPIO <> "T" Then
                ' Each field is checked independently, so an insert with several bad fields
                ' returns all their messages joined in field order.
                If pSUC_DELEGACION_MPIO = "" Or pSUC_DELEGACION_MPIO = " " Then
                    str_Resultado &= "El campo: pSUC_DELEGACION_MPIO, no acepta valor blanco o espacio. <br>"
                End If

                If pSUC_DELEGACION_MPIO <> "T" Then
                    If pSUC_DELEGACION_MPIO = "0" Then
                        str_Resultado &= "El campo: pSUC_DELEGACION_MPIO, no acepta valor CERO (0). <br>"
                    End If
                End If

                If pSUC_DELEGACION_MPIO <> "T" Then
                    If pSUC_DELEGACION_MPIO.Length > 100 Then
                        str_Resultado &= "El campo: pSUC_DELEGACION_MPIO, supera la longitud permitida. Longitud Permitida: 100.<br>"
                    End If
                End If
            End If

            'validar campo: pSUC_CIUDAD
            If pSUC_CIUDAD <> "T" Then
                If pSUC_CIUDAD = "" Or pSUC_CIUDAD = " " Then
                    str_Resultado &= "El campo: pSUC_CIUDAD, no acepta valor blanco o espacio. <br>"
                End If

                If pSUC_CIUDAD <> "T" Then
                    If pSUC_CIUDAD = "0" Then
                        str_Resultado &= "El campo: pSUC_CIUDAD, no acepta valor CERO (0). <br>"
                    End If
                End If

                If pSUC_CIUDAD <> "T" Then
                    If pSUC_CIUDAD.Length > 100 Then
                        str_Resultado &= "El campo: pSUC_CIUDAD, supera la longitud permitida. Longitud Permitida: 100.<br>"
                    End If
                End If
            End If

            'validar campo: pSUC_ESTADO
            If pSUC_ESTADO <> "T" Then
                ' The state check is the last of the 100-character address fields.
                If pSUC_ESTADO = "" Or pSUC_ESTADO = " " Then
                    str_Resultado &= "El campo: pSUC_ESTADO, no acepta valor blanco o espacio. <br>"
                End If

                If pSUC_ESTADO <> "T" Then
                    If pSUC_ESTADO = "0" Then
                        str_Resultado &= "El campo: pSUC_ESTADO, no acepta valor CERO (0). <br>"
                    End If
                End If

                If pSUC_ESTADO <> "T" Then
                    If pSUC_ESTADO.Length > 100 Then
                        str_Resultado &= "El campo: pSUC_ESTADO, supera la longitud permitida. Longitud Permitida: 100.<br>"
                    End If
                End If
            End If

            'validar campo: pSUC_URL_GOOGLE_MAPS
            If pSUC_URL_GOOGLE_MAPS <> "T" Then
                ' As in the lookup there is no blank check for the link, so an empty link goes
                ' through to the insert.
                If pSUC_URL_GOOGLE_MAPS = "0" Then
                    str_Resultado &= "El campo: pSUC_URL_GOOGLE_MAPS, no acepta valor CERO (0). <br>"
                End If

                If pSUC_URL_GOOGLE_MAPS <> "T" Then
                    ' The 500 limit matches the size of the link parameter bound in
                    ' F_SET_INSERT_TBL_SUCURSALES.
                    If pSUC_URL_GOOGLE_MAPS.Length > 500 Then
                        str_Resultado &= "El campo: pSUC_URL_GOOGLE_MAPS, supera la longitud permitida. Longitud Permitida: 500.<br>"
                    End If
                End If
            End If

            'validar campo: pSUC_USUARIOREGISTRO
            If pSUC_USUARIOREGISTRO <> "T" Then
                ' The registering user must be non-blank, not "0", and at most 30 characters; a
                ' 31-character value adds the message naming the 30 limit.
                If pSUC_USUARIOREGISTRO = "" Or pSUC_USUARIOREGISTRO = " " Then
                    str_Resultado &= "El campo: pSUC_USUARIOREGISTRO, no acepta valor blanco o espacio. <br>"
                End If

                If pSUC_USUARIOREGISTRO <> "T" Then
                    If pSUC_USUARIOREGISTRO = "0" Then
                        str_Resultado &= "El campo: pSUC_USUARIOREGISTRO, no acepta valor CERO (0). <br>"
                    End If
                End If

                If pSUC_USUARIOREGISTRO <> "T" Then
                    If pSUC_USUARIOREGISTRO.Length > 30 Then
                        str_Resultado &= "El campo: pSUC_USUARIOREGISTRO, supera la longitud permitida. Longitud Permitida: 30.<br>"
                    End If
                End If
            End If

            ' An empty string here lets F_SET_INSERT_TBL_SUCURSALES open the connection.
            Return str_Resultado


        Catch ex As Exception
            ' A Nothing argument makes a member call such as Length throw; the catch then returns
            ' only the exception text, discarding any messages already collected.
            str_Resultado = ex.Message
            Return str_Resultado

        End Try

    End Function

    ''' <summary>
    ''' validar datos para el Update de la tabla
    ''' </summary>
    ''' <param name="pID_SUCURSAL"></param>
    ''' <param name="pCVE_DIVISION"></param>
    ''' <param name="pCVE_COMPANIA"></param>
    ''' <param name="pCVE_SUCURSAL"></param>
    ''' <param name="pSUC_DESCRIP_SUCURSAL"></param>
    ''' <param name="pSUC_CALLE_NO"></param>
    ''' <param name="pSUC_COLONIA"></param>
    ''' <param name="pSUC_DELEGACION_MPIO"></param>
    ''' <param name="pSUC_CIUDAD"></param>
    ''' <param name="pSUC_ESTADO"></param>
    ''' <param name="pSUC_URL_GOOGLE_MAPS"></param>
    ''' <param name="pSUC_USUARIOREGISTRO"></param>
    ''' <param name="pSUC_STATUS"></param>
    ''' <returns>String</returns>
    Private Function Validar_Datos_Update_TBL_SUCURSALES(ByVal pID_SUCURSAL As String,
                                                         ByVal pCVE_DIVISION As String,
                                                         ByVal pCVE_COMPANIA As String,
                                                         ByVal pCVE_SUCURSAL As String,
                                                         ByVal pSUC_DESCRIP_SUCURSAL As String,
                                                         ByVal pSUC_CALLE_NO As String,
                                                         ByVal pSUC_COLONIA As String,
                                                         ByVal pSUC_DELEGACION_MPIO As String,
                                                         ByVal pSUC_CIUDAD As String,
                                                         ByVal pSUC_ESTADO As String,
                                                         ByVal pSUC_URL_GOOGLE_MAPS As String,
                                                         ByVal pSUC_USUARIOREGISTRO As String,
                                                         ByVal pSUC_STATUS As String) As String

        ' Combines the lookup's id and status rules with the insert's rules for the other fields,
        ' including the 500-character link limit.
        Dim str_Resultado As String

        ' Starts empty so that only broken rules produce text.
        str_Resultado = ""

        Try

            'validar campo: pID_SUCURSAL
            If pID_SUCURSAL <> "T" Then
                ' The id must be non-blank, not "0", not negative by Val and have no dot after the
                ' first character; a value of "T" skips all of this.
                If pID_SUCURSAL = "" Or pID_SUCURSAL = " " Then
                    str_Resultado &= "El campo: pID_SUCURSAL, no acepta valor blanco o espacio. <br>"
                End If

                If pID_SUCURSAL <> "T" Then
                    If pID_SUCURSAL = "0" Then
                        str_Resultado &= "El campo: pID_SUCURSAL, no acepta valor CERO (0). <br>"
                    End If
                End If

                If pID_SUCURSAL <> "T" Then
                    If Val(pID_SUCURSAL) < 0 Then
                        str_Resultado &= "El campo: pID_SUCURSAL, no se aceptan valores negativos. <br>"
                    End If
                End If

                If pID_SUCURSAL <> "T" Then
                    If pID_SUCURSAL.IndexOf(".", 0) > 0 Then
                        str_Resultado &= "El campo: pID_SUCURSAL, no se aceptan valores decimales. <br>"
                    End If
                End If
            End If

            'validar campo: pCVE_DIVISION
            If pCVE_DIVISION <> "T" Then
                ' Division keeps its 3-character text limit here as in the other validators.
                If pCVE_DIVISION = "" Or pCVE_DIVISION = " " Then
                    str_Resultado &= "El campo: pCVE_DIVISION, no acepta valor blanco o espacio. <br>"
                End If

                If pCVE_DIVISION <> "T" Then
                    If pCVE_DIVISION = "0" Then
                        str_Resultado &= "El campo: pCVE_DIVISION, no acepta valor CERO (0). <br>"
                    End If
                End If

                If pCVE_DIVISION <> "T" Then
                    If pCVE_DIVISION.Length > 3 Then
                        str_Resultado &= "El campo: pCVE_DIVISION, supera la longitud permitida. Longitud Permitida: 3.<br>"
                    End If
                End If
            End If

            'validar campo: pCVE_COMPANIA
            If pCVE_COMPANIA <> "T" Then
                ' Company and branch keys repeat the numeric-style checks used by the lookup and
                ' insert.
                If pCVE_COMPANIA = "" Or pCVE_COMPANIA = " " Then
                    str_Resultado &= "El campo: pCVE_COMPANIA, no acepta valor blanco o espacio. <br>"
                End If

                If pCVE_COMPANIA <> "T" Then
                    If pCVE_COMPANIA = "0" Then
                        str_Resultado &= "El campo: pCVE_COMPANIA, no acepta valor CERO (0). <br>"
                    End If
                End If

                If pCVE_COMPANIA <> "T" Then
                    If Val(pCVE_COMPANIA) < 0 Then
                        str_Resultado &= "El campo: pCVE_COMPANIA, no se aceptan valores negativos. <br>"
                    End If
                End If

                If pCVE_COMPANIA <> "T" Then
                    If pCVE_COMPANIA.IndexOf(".", 0) > 0 Then
                        str_Resultado &= "El campo: pCVE_COMPANIA, no se aceptan valores decimales. <br>"
                    End If
                End If
            End If

            'validar campo: pCVE_SUCURSAL
            If pCVE_SUCURSAL <> "T" Then
                ' Example: branch key "0" adds only the zero message, since Val("0") is not
                ' negative and it has no dot.
                If pCVE_SUCURSAL = "" Or pCVE_SUCURSAL = " " Then
                    str_Resultado &= "El campo: pCVE_SUCURSAL, no acepta valor blanco o espacio. <br>"
                End If

                If pCVE_SUCURSAL <> "T" Then
                    If pCVE_SUCURSAL = "0" Then
                        str_Resultado &= "El campo: pCVE_SUCURSAL, no acepta valor CERO (0). <br>"
                    End If
                End If

                If pCVE_SUCURSAL <> "T" Then
                    If Val(pCVE_SUCURSAL) < 0 Then
                        str_Resultado &= "El campo: pCVE_SUCURSAL, no se aceptan valores negativos. <br>"
                    End If
                End If

                If pCVE_SUCURSAL <> "T" Then
                    If pCVE_SUCURSAL.IndexOf(".", 0) > 0 Then
                        str_Resultado &= "El campo: pCVE_SUCURSAL, no se aceptan valores decimales. <br>"
                    End If
                End If
            End If

            'validar campo: pSUC_DESCRIP_SUCURSAL
            If pSUC_DESCRIP_SUCURSAL <> "T" Then
                ' The description keeps its 50-character limit in the update as well.
                If pSUC_DESCRIP_SUCURSAL = "" Or pSUC_DESCRIP_SUCURSAL = " " Then
                    str_Resultado &= "El campo: pSUC_DESCRIP_SUCURSAL, no acepta valor blanco o espacio. <br>"
                End If

                If pSUC_DESCRIP_SUCURSAL <> "T" Then
                    If pSUC_DESCRIP_SUCURSAL = "0" Then
                        str_Resultado &= "El campo: pSUC_DESCRIP_SUCURSAL, no acepta valor CERO (0). <br>"
                    End If
                End If

                If pSUC_DESCRIP_SUCURSAL <> "T" Then
                    If pSUC_DESCRIP_SUCURSAL.Length > 50 Then
                        str_Resultado &= "El campo: pSUC_DESCRIP_SUCURSAL, supera la longitud permitida. Longitud Permitida: 50.<br>"
                    End If
                End If
            End If

            'validar campo: pSUC_CALLE_NO
            If pSUC_CALLE_NO <> "T" Then
                ' Street, colonia, municipality, city and state keep the 100-character text limit
                ' in the update.
                If pSUC_CALLE_NO = "" Or pSUC_CALLE_NO = " " Then
                    str_Resultado &= "El campo: pSUC_CALLE_NO, no acepta valor blanco o espacio. <br>"
                End If

                If pSUC_CALLE_NO <> "T" Then
                    If pSUC_CALLE_NO = "0" Then
                        str_Resultado &= "El campo: pSUC_CALLE_NO, no acepta valor CERO (0). <br>"
                    End If
                End If

                If pSUC_CALLE_NO <> "T" Then
                    If pSUC_CALLE_NO.Length > 100 Then
                        str_Resultado &= "El campo: pSUC_CALLE_NO, supera la longitud permitida. Longitud Permitida: 100.<br>"
                    End If
                End If
            End If

            'validar campo: pSUC_COLONIA
            If pSUC_COLONIA <> "T" Then
                If pSUC_COLONIA = "" Or pSUC_COLONIA = " " Then
                    str_Resultado &= "El campo: pSUC_COLONIA, no acepta valor blanco o espacio. <br>"
                End If

                If pSUC_COLONIA <> "T" Then
                    If pSUC_COLONIA = "0" Then
                        str_Resultado &= "El campo: pSUC_COLONIA, no acepta valor CERO (0). <br>"
                    End If
                End If

                If pSUC_COLONIA <> "T" Then
                    If pSUC_COLONIA.Length > 100 Then
                        str_Resultado &= "El campo: pSUC_COLONIA, supera la longitud permitida. Longitud Permitida: 100.<br>"
                    End If
                End If
            End If

            'validar campo: pSUC_DELEGACION_MPIO
            If pSUC_DELEGACION_MPIO <> "T" Then
                If pSUC_DELEGACION_MPIO = "" Or pSUC_DELEGACION_MPIO = " " Then
                    str_Resultado &= "El campo: pSUC_DELEGACION_MPIO, no acepta valor blanco o espacio. <br>"
                End If

                If pSUC_DELEGACION_MPIO <> "T" Then
                    If pSUC_DELEGACION_MPIO = "0" Then
                        str_Resultado &= "El campo: pSUC_DELEGACION_MPIO, no acepta valor CERO (0). <br>"
                    End If
                End If

                If pSUC_DELEGACION_MPIO <> "T" Then
                    If pSUC_DELEGACION_MPIO.Length > 100 Then
                        str_Resultado &= "El campo: pSUC_DELEGACION_MPIO, supera la longitud permitida. Longitud Permitida: 100.<br>"
                    End If
                End If
            End If

            'validar campo: pSUC_CIUDAD
            If pSUC_CIUDAD <> "T" Then
                If pSUC_CIUDAD = "" Or pSUC_CIUDAD = " " Then
                    str_Resultado &= "El campo: pSUC_CIUDAD, no acepta valor blanco o espacio. <br>"
                End If

                If pSUC_CIUDAD <> "T" Then
                    If pSUC_CIUDAD = "0" Then
                        str_Resultado &= "El campo: pSUC_CIUDAD, no acepta valor CERO (0). <br>"
                    End If
                End If

                If pSUC_CIUDAD <> "T" Then
                    If pSUC_CIUDAD.Length > 100 Then
                        str_Resultado &= "El campo: pSUC_CIUDAD, supera la longitud permitida. Longitud Permitida: 100.<br>"
                    End If
                End If
            End If

            'validar campo: pSUC_ESTADO
            If pSUC_ESTADO <> "T" Then
                If pSUC_ESTADO = "" Or pSUC_ESTADO = " " Then
                    str_Resultado &= "El campo: pSUC_ESTADO, no acepta valor blanco o espacio. <br>"
                End If

                If pSUC_ESTADO <> "T" Then
                    If pSUC_ESTADO = "0" Then
                        str_Resultado &= "El campo: pSUC_ESTADO, no acepta valor CERO (0). <br>"
                    End If
                End If

                If pSUC_ESTADO <> "T" Then
                    If pSUC_ESTADO.Length > 100 Then
                        str_Resultado &= "El campo: pSUC_ESTADO, supera la longitud permitida. Longitud Permitida: 100.<br>"
                    End If
                End If
            End If

            'validar campo: pSUC_URL_GOOGLE_MAPS
            If pSUC_URL_GOOGLE_MAPS <> "T" Then
                ' No blank check for the link here either, so an update can send an empty link.
                If pSUC_URL_GOOGLE_MAPS = "0" Then
                    str_Resultado &= "El campo: pSUC_URL_GOOGLE_MAPS, no acepta valor CERO (0). <br>"
                End If

                If pSUC_URL_GOOGLE_MAPS <> "T" Then
                    ' The update allows 500 characters for the link, the same as the insert, not
                    ' the lookup's 300.
                    If pSUC_URL_GOOGLE_MAPS.Length > 500 Then
                        str_Resultado &= "El campo: pSUC_URL_GOOGLE_MAPS, supera la longitud permitida. Longitud Permitida: 500.<br>"
                    End If
                End If
            End If

            'validar campo: pSUC_USUARIOREGISTRO
            If pSUC_USUARIOREGISTRO <> "T" Then
                ' The registering user is checked on update with the same 30-character rule as on
                ' insert.
                If pSUC_USUARIOREGISTRO = "" Or pSUC_USUARIOREGISTRO = " " Then
                    str_Resultado &= "El campo: pSUC_USUARIOREGISTRO, no acepta valor blanco o espacio. <br>"
                End If

                If pSUC_USUARIOREGISTRO <> "T" Then
                    If pSUC_USUARIOREGISTRO = "0" Then
                        str_Resultado &= "El campo: pSUC_USUARIOREGISTRO, no acepta valor CERO (0). <br>"
                    End If
                End If

                If pSUC_USUARIOREGISTRO <> "T" Then
                    If pSUC_USUARIOREGISTRO.Length > 30 Then
                        str_Resultado &= "El campo: pSUC_USUARIOREGISTRO, supera la longitud permitida. Longitud Permitida: 30.<br>"
                    End If
                End If
            End If

            'validar campo: pSUC_STATUS
            If pSUC_STATUS <> "T" Then
                ' Status uses the numeric-style checks in the update too; "2.5" fails only the
                ' decimal check.
                If pSUC_STATUS = "" Or pSUC_STATUS = " " Then
                    str_Resultado &= "El campo: pSUC_STATUS, no acepta valor blanco o espacio. <br>"
                End If

                If pSUC_STATUS <> "T" Then
                    If pSUC_STATUS = "0" Then
                        str_Resultado &= "El campo: pSUC_STATUS, no acepta valor CERO (0). <br>"
                    End If
                End If

                If pSUC_STATUS <> "T" Then
                    If Val(pSUC_STATUS) < 0 Then
                        str_Resultado &= "El campo: pSUC_STATUS, no se aceptan valores negativos. <br>"
                    End If
                End If

                If pSUC_STATUS <> "T" Then
                    If pSUC_STATUS.IndexOf(".", 0) > 0 Then
                        str_Resultado &= "El campo: pSUC_STATUS, no se aceptan valores decimales. <br>"
                    End If
                End If
            End If

            ' An empty result lets F_SET_UPDATE_TBL_SUCURSALES build its thirteen-value call.
            Return str_Resultado


        Catch ex As Exception
            ' As in the other validators, an exception replaces the collected messages with its
            ' own text, which still blocks the update.
            str_Resultado = ex.Message
            Return str_Resultado

        End Try

    End Function

    ''' <summary>
    ''' validar datos para el Update del status de la tabla
    ''' </summary>
    ''' <param name="pID_SUCURSAL"></param>
    ''' <param name="pSUC_USUARIOREGISTRO"></param>
    ''' <param name="pSUC_STATUS"></param>
    ''' <returns>String</returns>
    Private Function Validar_Datos_Update_Sts_TBL_SUCURSALES(ByVal pID_SUCURSAL As String,
                                                             ByVal pSUC_USUARIOREGISTRO As String,
                                                             ByVal pSUC_STATUS As String) As String

        ' Checks only the three values the status update sends, with the same rules the full
        ' update applies to those fields.
        Dim str_Resultado As String

        str_Resultado = ""

        Try

            'validar campo: pID_SUCURSAL
            If pID_SUCURSAL <> "T" Then
                ' Example: id "7" passes; "7.0" fails the decimal check; "-7" fails the negative
                ' check.
                If pID_SUCURSAL = "" Or pID_SUCURSAL = " " Then
                    str_Resultado &= "El campo: pID_SUCURSAL, no acepta valor blanco o espacio. <br>"
                End If

                If pID_SUCURSAL <> "T" Then
                    If pID_SUCURSAL = "0" Then
                        str_Resultado &= "El campo: pID_SUCURSAL, no acepta valor CERO (0). <br>"
                    End If
                End If

                If pID_SUCURSAL <> "T" Then
                    If Val(pID_SUCURSAL) < 0 Then
                        str_Resultado &= "El campo: pID_SUCURSAL, no se aceptan valores negativos. <br>"
                    End If
                End If

                If pID_SUCURSAL <> "T" Then
                    If pID_SUCURSAL.IndexOf(".", 0) > 0 Then
                        str_Resultado &= "El campo: pID_SUCURSAL, no se aceptan valores decimales. <br>"
                    End If
                End If
            End If

            'validar campo: pSUC_USUARIOREGISTRO
            If pSUC_USUARIOREGISTRO <> "T" Then
                ' The registering user must again be non-blank, not "0", and at most 30
                ' characters.
                If pSUC_USUARIOREGISTRO = "" Or pSUC_USUARIOREGISTRO = " " Then
                    str_Resultado &= "El campo: pSUC_USUARIOREGISTRO, no acepta valor blanco o espacio. <br>"
                End If

                If pSUC_USUARIOREGISTRO <> "T" Then
                    If pSUC_USUARIOREGISTRO = "0" Then
                        str_Resultado &= "El campo: pSUC_USUARIOREGISTRO, no acepta valor CERO (0). <br>"
                    End If
                End If

                If pSUC_USUARIOREGISTRO <> "T" Then
                    If pSUC_USUARIOREGISTRO.Length > 30 Then
                        str_Resultado &= "El campo: pSUC_USUARIOREGISTRO, supera la longitud permitida. Longitud Permitida: 30.<br>"
                    End If
                End If
            End If

            'validar campo: pSUC_STATUS
            If pSUC_STATUS <> "T" Then
                ' Status "0" is rejected by the zero check, so this call cannot set a status
                ' written as "0".
                If pSUC_STATUS = "" Or pSUC_STATUS = " " Then
                    str_Resultado &= "El campo: pSUC_STATUS, no acepta valor blanco o espacio. <br>"
                End If

                If pSUC_STATUS <> "T" Then
                    If pSUC_STATUS = "0" Then
                        str_Resultado &= "El campo: pSUC_STATUS, no acepta valor CERO (0). <br>"
                    End If
                End If

                If pSUC_STATUS <> "T" Then
                    If Val(pSUC_STATUS) < 0 Then
                        str_Resultado &= "El campo: pSUC_STATUS, no se aceptan valores negativos. <br>"
                    End If
                End If

                If pSUC_STATUS <> "T" Then
                    If pSUC_STATUS.IndexOf(".", 0) > 0 Then
                        str_Resultado &= "El campo: pSUC_STATUS, no se aceptan valores decimales. <br>"
                    End If
                End If
            End If

            ' An empty string lets F_SET_UPDATE_STS_TBL_SUCURSALES send its three values.
            Return str_Resultado


        Catch ex As Exception
            ' An exception from a Nothing argument ends validation with its own message instead of
            ' the per-field ones.
            str_Resultado = ex.Message
            Return str_Resultado

        End Try

    End Function

    ''' <summary>
    ''' [set] Update de la tabla solo por el campo url
    ''' </summary>
    ''' <param name="pID_SUCURSAL"></param>
    ''' <param name="pCVE_DIVISION"></param>
    ''' <param name="pCVE_COMPANIA"></param>
    ''' <param name="pCVE_SUCURSAL"></param>
    ''' <param name="pSUC_URL_GOOGLE_MAPS"></param>
    ''' <param name="pSUC_USUARIOREGISTRO"></param>
    ''' <param name="pSUC_STATUS"></param>
    ''' <returns>DataSet</returns>
    Public Function F_SET_UPDATE_TBL_SUCURSALES_URLGOOGLE(ByVal pID_SUCURSAL As String,
                                                ByVal pCVE_DIVISION As String,
                                                ByVal pCVE_COMPANIA As String,
                                                ByVal pCVE_SUCURSAL As String,
                                                ByVal pSUC_URL_GOOGLE_MAPS As String,
                                                ByVal pSUC_USUARIOREGISTRO As String,
                                                ByVal pSUC_STATUS As String,
                                                ByVal str_NombreDataBase As String) As DataSet

        ' Never returned as is; each path returns the helper's DataSet or an error DataSet.
        Dim ds_Datos As New DataSet
        ' Validates the keys, link, user and status; the description and address fields are not
        ' parameters of this method.
        Dim str_Resultado As String = Validar_Datos_Update_TBL_SUCURSALES_URLGOOGLE(pID_SUCURSAL,
                                                                          pCVE_DIVISION,
                                                                          pCVE_COMPANIA,
                                                                          pCVE_SUCURSAL,
                                                                          pSUC_URL_GOOGLE_MAPS,
                                                                          pSUC_USUARIOREGISTRO,
                                                                          pSUC_STATUS)

        ' As elsewhere, only an empty validation result lets the call be built.
        If str_Resultado = "" Then
            Try

                ' Seven quoted values follow the procedure name, in the same order as this
                ' method's parameters. Example: id 7, division AB1, company 3, branch 12, link x,
                ' user ABC and status 1 give SP_SET_UPDATE_TBL_SUCURSALES_URLGOOGLE '7', 'AB1',
                ' '3', '12', 'x', 'ABC', '1'.
                str_cadenaSQL = "SP_SET_UPDATE_TBL_SUCURSALES_URLGOOGLE '" & F_EscaparComilla(pID_SUCURSAL) & "', " &
                                                             "'" & F_EscaparComilla(pCVE_DIVISION) & "', " &
                                                             "'" & F_EscaparComilla(pCVE_COMPANIA) & "', " &
                                                             "'" & F_EscaparComilla(pCVE_SUCURSAL) & "', " &
                                                             "'" & F_EscaparComilla(pSUC_URL_GOOGLE_MAPS) & "', " &
                                                             "'" & F_EscaparComilla(pSUC_USUARIOREGISTRO) & "', " &
                                                             "'" & F_EscaparComilla(pSUC_STATUS) & "'"

                ' Runs through EjecutaQuerySQL like the other updates, and its DataSet is returned
                ' unchanged.
                ds_Datos = EjecutaQuerySQL(str_cadenaSQL,
                                           str_NombreDataBase)


                Return ds_Datos

            Catch ex As Exception
                str_mensaje = ex.Message
                ' Failures while building or running the call become an error DataSet with code
                ' "0".
                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)

            End Try

        Else
            ' Validation messages are wrapped in an error DataSet the same way as database errors.
            Return FG_Validaciones.CreaDataSetError("0", str_Resultado)

        End If

    End Function

    ''' <summary>
    ''' validar datos para el Update de la tabla
    ''' </summary>
    ''' <param name="pID_SUCURSAL"></param>
    ''' <param name="pCVE_DIVISION"></param>
    ''' <param name="pCVE_COMPANIA"></param>
    ''' <param name="pCVE_SUCURSAL"></param>
    ''' <param name="pSUC_URL_GOOGLE_MAPS"></param>
    ''' <param name="pSUC_USUARIOREGISTRO"></param>
    ''' <param name="pSUC_STATUS"></param>
    ''' <returns>String</returns>
    Private Function Validar_Datos_Update_TBL_SUCURSALES_URLGOOGLE(ByVal pID_SUCURSAL As String,
                                                         ByVal pCVE_DIVISION As String,
                                                         ByVal pCVE_COMPANIA As String,
                                                         ByVal pCVE_SUCURSAL As String,
                                                         ByVal pSUC_URL_GOOGLE_MAPS As String,
                                                         ByVal pSUC_USUARIOREGISTRO As String,
                                                         ByVal pSUC_STATUS As String) As String

        ' The keys, link, user and status are checked with the same rules as the full update. The
        ' link may have up to 500 characters.
        Dim str_Resultado As String

        ' Starting empty means a call with no broken rule returns "" and
        ' F_SET_UPDATE_TBL_SUCURSALES_URLGOOGLE proceeds.
        str_Resultado = ""

        Try

            'validar campo: pID_SUCURSAL
            If pID_SUCURSAL <> "T" Then
                ' The id rules match the full update: non-blank, not "0", not negative, no dot
                ' after the first character.
                If pID_SUCURSAL = "" Or pID_SUCURSAL = " " Then
                    str_Resultado &= "El campo: pID_SUCURSAL, no acepta valor blanco o espacio. <br>"
                End If

                If pID_SUCURSAL <> "T" Then
                    If pID_SUCURSAL = "0" Then
                        str_Resultado &= "El campo: pID_SUCURSAL, no acepta valor CERO (0). <br>"
                    End If
                End If

                If pID_SUCURSAL <> "T" Then
                    If Val(pID_SUCURSAL) < 0 Then
                        str_Resultado &= "El campo: pID_SUCURSAL, no se aceptan valores negativos. <br>"
                    End If
                End If

                If pID_SUCURSAL <> "T" Then
                    If pID_SUCURSAL.IndexOf(".", 0) > 0 Then
                        str_Resultado &= "El campo: pID_SUCURSAL, no se aceptan valores decimales. <br>"
                    End If
                End If
            End If

            'validar campo: pCVE_DIVISION
            If pCVE_DIVISION <> "T" Then
                ' The division key keeps its 3-character text limit.
                If pCVE_DIVISION = "" Or pCVE_DIVISION = " " Then
                    str_Resultado &= "El campo: pCVE_DIVISION, no acepta valor blanco o espacio. <br>"
                End If

                If pCVE_DIVISION <> "T" Then
                    If pCVE_DIVISION = "0" Then
                        str_Resultado &= "El campo: pCVE_DIVISION, no acepta valor CERO (0). <br>"
                    End If
                End If

                If pCVE_DIVISION <> "T" Then
                    If pCVE_DIVISION.Length > 3 Then
                        str_Resultado &= "El campo: pCVE_DIVISION, supera la longitud permitida. Longitud Permitida: 3.<br>"
                    End If
                End If
            End If

            'validar campo: pCVE_COMPANIA
            If pCVE_COMPANIA <> "T" Then
                ' Company and branch keys get the numeric-style checks, so "T" or non-numeric text
                ' such as "abc" still passes them.
                If pCVE_COMPANIA = "" Or pCVE_COMPANIA = " " Then
                    str_Resultado &= "El campo: pCVE_COMPANIA, no acepta valor blanco o espacio. <br>"
                End If

                If pCVE_COMPANIA <> "T" Then
                    If pCVE_COMPANIA = "0" Then
                        str_Resultado &= "El campo: pCVE_COMPANIA, no acepta valor CERO (0). <br>"
                    End If
                End If

                If pCVE_COMPANIA <> "T" Then
                    If Val(pCVE_COMPANIA) < 0 Then
                        str_Resultado &= "El campo: pCVE_COMPANIA, no se aceptan valores negativos. <br>"
                    End If
                End If

                If pCVE_COMPANIA <> "T" Then
                    If pCVE_COMPANIA.IndexOf(".", 0) > 0 Then
                        str_Resultado &= "El campo: pCVE_COMPANIA, no se aceptan valores decimales. <br>"
                    End If
                End If
            End If

            'validar campo: pCVE_SUCURSAL
            If pCVE_SUCURSAL <> "T" Then
                If pCVE_SUCURSAL = "" Or pCVE_SUCURSAL = " " Then
                    str_Resultado &= "El campo: pCVE_SUCURSAL, no acepta valor blanco o espacio. <br>"
                End If

                If pCVE_SUCURSAL <> "T" Then
                    If pCVE_SUCURSAL = "0" Then
                        str_Resultado &= "El campo: pCVE_SUCURSAL, no acepta valor CERO (0). <br>"
                    End If
                End If

                If pCVE_SUCURSAL <> "T" Then
                    If Val(pCVE_SUCURSAL) < 0 Then
                        str_Resultado &= "El campo: pCVE_SUCURSAL, no se aceptan valores negativos. <br>"
                    End If
                End If

                If pCVE_SUCURSAL <> "T" Then
                    If pCVE_SUCURSAL.IndexOf(".", 0) > 0 Then
                        str_Resultado &= "El campo: pCVE_SUCURSAL, no se aceptan valores decimales. <br>"
                    End If
                End If
            End If

            'validar campo: pSUC_URL_GOOGLE_MAPS
            If pSUC_URL_GOOGLE_MAPS <> "T" Then
                ' An empty link passes here too, since only "0" and length are checked.
                If pSUC_URL_GOOGLE_MAPS = "0" Then
                    str_Resultado &= "El campo: pSUC_URL_GOOGLE_MAPS, no acepta valor CERO (0). <br>"
                End If

                If pSUC_URL_GOOGLE_MAPS <> "T" Then
                    If pSUC_URL_GOOGLE_MAPS.Length > 500 Then
                        str_Resultado &= "El campo: pSUC_URL_GOOGLE_MAPS, supera la longitud permitida. Longitud Permitida: 500.<br>"
                    End If
                End If
            End If

            'validar campo: pSUC_USUARIOREGISTRO
            If pSUC_USUARIOREGISTRO <> "T" Then
                ' The registering user is limited to 30 characters, as in the other write
                ' validators.
                If pSUC_USUARIOREGISTRO = "" Or pSUC_USUARIOREGISTRO = " " Then
                    str_Resultado &= "El campo: pSUC_USUARIOREGISTRO, no acepta valor blanco o espacio. <br>"
                End If

                If pSUC_USUARIOREGISTRO <> "T" Then
                    If pSUC_USUARIOREGISTRO = "0" Then
                        str_Resultado &= "El campo: pSUC_USUARIOREGISTRO, no acepta valor CERO (0). <br>"
                    End If
                End If

                If pSUC_USUARIOREGISTRO <> "T" Then
                    If pSUC_USUARIOREGISTRO.Length > 30 Then
                        str_Resultado &= "El campo: pSUC_USUARIOREGISTRO, supera la longitud permitida. Longitud Permitida: 30.<br>"
                    End If
                End If
            End If

            'validar campo: pSUC_STATUS
            If pSUC_STATUS <> "T" Then
                ' Status must be non-blank, not "0", not negative and without a dot after the
                ' first character.
                If pSUC_STATUS = "" Or pSUC_STATUS = " " Then
                    str_Resultado &= "El campo: pSUC_STATUS, no acepta valor blanco o espacio. <br>"
                End If

                If pSUC_STATUS <> "T" Then
                    If pSUC_STATUS = "0" Then
                        str_Resultado &= "El campo: pSUC_STATUS, no acepta valor CERO (0). <br>"
                    End If
                End If

                If pSUC_STATUS <> "T" Then
                    If Val(pSUC_STATUS) < 0 Then
                        str_Resultado &= "El campo: pSUC_STATUS, no se aceptan valores negativos. <br>"
                    End If
                End If

                If pSUC_STATUS <> "T" Then
                    If pSUC_STATUS.IndexOf(".", 0) > 0 Then
                        str_Resultado &= "El campo: pSUC_STATUS, no se aceptan valores decimales. <br>"
                    End If
                End If
            End If

            ' An empty string here is the only result that lets the map-link update run.
            Return str_Resultado


        Catch ex As Exception
            ' Any exception replaces the messages with its own text, which the caller treats as a
            ' failure.
            str_Resultado = ex.Message
            Return str_Resultado

        End Try

    End Function

    ''' <summary>
    ''' duplica las comillas simples de un valor que se concatena en la cadena SQL
    ''' </summary>
    ''' <param name="pValor"></param>
    ''' <returns>String</returns>
    Private Function F_EscaparComilla(ByVal pValor As String) As String

        ' Nothing is returned as is; in the callers' & concatenation it contributes no characters,
        ' so the value appears as '' between its quotes.
        If pValor Is Nothing Then
            Return pValor
        End If

        ' Each single quote becomes two, which T-SQL reads inside a quoted literal as one quote
        ' character, so the value stays within its own quotes. Example: A'B becomes A''B and is
        ' sent as 'A''B'. No other characters are changed.
        Return pValor.Replace("'", "''")

    End Function


End Class
