' Wraps four stored-procedure calls for the catalog-detail table: a filtered query, an insert, a
' full update and a status-only update. Each public function first passes its inputs to a matching
' private validator. The validator returns an empty string when everything passes, or a run of
' "<br>"-terminated Spanish messages, and only an empty result lets the database call go ahead.
' The query and both updates build a quoted command text in str_cadenaSQL and run it through
' TraeDataSetSQL or EjecutaQuerySQL with str_NombreDataBase. The insert builds a parameterized
' SqlCommand and reads the new key from an output parameter. Validation and runtime failures come
' back as a DataSet from FG_Validaciones.CreaDataSetError with code "0", except from the insert,
' which returns them as its plain string result.
Imports System.Data.SqlClient
''' <summary>
''' str_cadenaSQL and str_mensaje are assigned by several methods below but have no declaration in
''' this class, so their scope comes from wherever they are declared.
''' </summary>
Public Class C_TBL_CATALOGO_DET
    ''' <summary>
    ''' Runs the query procedure with all five filter values as quoted string arguments and returns
    ''' whatever DataSet TraeDataSetSQL produces. Any field may be the literal "T", which its
    ''' validator lets through unchecked and which is still sent to the procedure as 'T'.
    ''' </summary>
    Public Function F_GET_TBL_CATALOGO_DET(ByVal pID_CATALOGO_DET As String, ByVal pID_CATALOGO As String, ByVal pCD_DESCRIPCION As String, ByVal pCD_VALOR As String, ByVal pSTATUS As String, ByVal str_NombreDataBase As String) As DataSet
        Dim ds_Datos As New DataSet
        ' An empty string is the only success signal. Any message text, even a single validator
        ' exception message, skips the query and goes back to the caller inside an error DataSet.
        Dim str_Resultado As String = Validar_Datos_Get_TBL_CATALOGO_DET(pID_CATALOGO_DET, pID_CATALOGO, pCD_DESCRIPCION, pCD_VALOR, pSTATUS)
        If str_Resultado = "" Then
            Try
                ' Each value has every single quote doubled before it is wrapped in quotes, so
                ' that it stays one string literal. For example, a description of O'Neil becomes
                ' 'O''Neil' and the text reads SP_GET_TBL_CATALOGO_DET '5', '2', 'O''Neil', 'T',
                ' '1'.
                str_cadenaSQL = "SP_GET_TBL_CATALOGO_DET '" + Replace(pID_CATALOGO_DET, "'", "''") + "', '" + Replace(pID_CATALOGO, "'", "''") + "', '" + Replace(pCD_DESCRIPCION, "'", "''") + "', '" + Replace(pCD_VALOR, "'", "''") + "', '" + Replace(pSTATUS, "'", "''") + "'"
                ds_Datos = TraeDataSetSQL(str_cadenaSQL, str_NombreDataBase)
                Return ds_Datos
            Catch ex As Exception
                ' The exception text is copied to str_mensaje and also returned, so the caller
                ' receives it in the same error-DataSet shape as a validation failure.
                str_mensaje = ex.Message
                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        Else
            ' The accumulated validator messages, with their "<br>" separators, become the error
            ' text of the returned DataSet.
            Return FG_Validaciones.CreaDataSetError("0", str_Resultado)
        End If
    End Function
    ''' <summary>
    ''' Inserts one detail row and returns its new identifier as a string. The same String return
    ''' also carries validator messages or an exception message, so a caller has to tell an id from
    ''' an error by its content, for instance with IsNumeric.
    ''' </summary>
    Public Function F_SET_INSERT_TBL_CATALOGO_DET(ByVal pID_CATALOGO As String, ByVal pCD_DESCRIPCION As String, ByVal pCD_VALOR As String, ByVal pUSUREG As String, ByVal str_NombreDataBase As String) As String
        Dim str_Resultado As String
        Dim str_IdRetorno As String
        Dim str_RutaConexion As String
        Dim sqlcn As New SqlConnection()
        Dim sqlcm As New SqlCommand()
        Dim sqlparam As New SqlParameter
        ' Validation runs before any connection object is opened. On failure the method returns
        ' the message text directly, without touching the database.
        str_Resultado = Validar_Datos_Insert_TBL_CATALOGO_DET(pID_CATALOGO, pCD_DESCRIPCION, pCD_VALOR, pUSUREG)
        If str_Resultado = "" Then
            Try
                ' str_NombreDataBase is used here as the full connection string for SqlConnection.
                ' This differs from the other three methods, which pass it on to a helper.
                str_RutaConexion = str_NombreDataBase
                sqlcn = New SqlConnection(str_RutaConexion)
                ' The name goes to a stored-procedure command, so the values travel as typed
                ' parameters instead of being spliced into text as the other methods do.
                sqlcm = New SqlCommand("SP_SET_INSERT_TBL_CATALOGO_DET ", sqlcn)
                sqlcm.CommandType = CommandType.StoredProcedure
                ' The string id is assigned to a Decimal parameter and converted only when the
                ' command executes. A value the validator skipped, such as "T", fails at that
                ' point, and the catch block returns the conversion message.
                sqlparam = New SqlParameter("@PIN_ID_CATALOGO", SqlDbType.Decimal, 100)
                sqlparam.Direction = ParameterDirection.Input
                sqlparam.Value = pID_CATALOGO
                sqlcm.Parameters.Add(sqlparam)
                ' Description, value and user go as NVarChar with size 100. The validator already
                ' caps the first two at 50 characters and the user at 10, so they fit within this
                ' size.
                sqlparam = New SqlParameter("@PIN_CD_DESCRIPCION", SqlDbType.NVarChar, 100)
                sqlparam.Direction = ParameterDirection.Input
                sqlparam.Value = pCD_DESCRIPCION
                sqlcm.Parameters.Add(sqlparam)
                sqlparam = New SqlParameter("@PIN_CD_VALOR", SqlDbType.NVarChar, 100)
                sqlparam.Direction = ParameterDirection.Input
                sqlparam.Value = pCD_VALOR
                sqlcm.Parameters.Add(sqlparam)
                sqlparam = New SqlParameter("@PIN_USUREG", SqlDbType.NVarChar, 100)
                sqlparam.Direction = ParameterDirection.Input
                sqlparam.Value = pUSUREG
                sqlcm.Parameters.Add(sqlparam)
                ' The output parameter receives the key generated by the procedure. It has no
                ' Value until ExecuteNonQuery has completed.
                sqlparam = New SqlParameter("@POU_ID_CATALOGO_DET", SqlDbType.Decimal, 100)
                sqlparam.Direction = ParameterDirection.Output
                sqlcm.Parameters.Add(sqlparam)
                ' The connection is opened only after every parameter is attached. It is closed
                ' before the output is read, which still works because ADO.NET fills output
                ' parameters when execution completes.
                sqlcn.Open()
                sqlcm.ExecuteNonQuery()
                sqlcn.Close()
                ' Convert.ToString turns the decimal key into text such as "37". If the procedure
                ' leaves the output as DBNull, the result is an empty string, which looks the same
                ' as a successful validation result.
                str_IdRetorno = Convert.ToString(sqlcm.Parameters("@POU_ID_CATALOGO_DET").Value)
                Return str_IdRetorno
            Catch ex As Exception
                ' Close is called even when the exception came from the constructor or from Open.
                ' Closing an SqlConnection that was never opened does not throw.
                sqlcn.Close()
                str_mensaje = ex.Message
                Return str_mensaje
            End Try
        Else
            ' Returned unchanged, so the caller sees the raw "<br>"-joined validator messages as
            ' the method's result.
            Return str_Resultado
        End If
    End Function
    ''' <summary>
    ''' Rewrites every column of one detail row, including status and registering user. The result
    ''' is the DataSet returned by EjecutaQuerySQL, or an error DataSet with code "0" when
    ''' validation or execution fails.
    ''' </summary>
    Public Function F_SET_UPDATE_TBL_CATALOGO_DET(ByVal pID_CATALOGO_DET As String, ByVal pID_CATALOGO As String, ByVal pCD_DESCRIPCION As String, ByVal pCD_VALOR As String, ByVal pUSUREG As String, ByVal pSTATUS As String, ByVal str_NombreDataBase As String) As DataSet
        Dim ds_Datos As New DataSet
        ' This validator checks the detail id as well as all insert fields and the status. A "T"
        ' in any field skips that field's checks.
        Dim str_Resultado As String = Validar_Datos_Update_TBL_CATALOGO_DET(pID_CATALOGO_DET, pID_CATALOGO, pCD_DESCRIPCION, pCD_VALOR, pUSUREG, pSTATUS)
        If str_Resultado = "" Then
            Try
                ' Six quoted arguments follow in the order detail id, catalog id, description,
                ' value, user, status. The procedure receives them by position, so this order has
                ' to match its parameter list.
                str_cadenaSQL = "SP_SET_UPDATE_TBL_CATALOGO_DET '" + Replace(pID_CATALOGO_DET, "'", "''") + "', '" + Replace(pID_CATALOGO, "'", "''") + "', '" + Replace(pCD_DESCRIPCION, "'", "''") + "', '" + Replace(pCD_VALOR, "'", "''") + "', '" + Replace(pUSUREG, "'", "''") + "', '" + Replace(pSTATUS, "'", "''") + "'"
                ' EjecutaQuerySQL is used here, while the query uses TraeDataSetSQL. Both results
                ' are returned to the caller without inspection.
                ds_Datos = EjecutaQuerySQL(str_cadenaSQL, str_NombreDataBase)
                Return ds_Datos
            Catch ex As Exception
                str_mensaje = ex.Message
                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        Else
            Return FG_Validaciones.CreaDataSetError("0", str_Resultado)
        End If
    End Function
    ''' <summary>
    ''' Changes only the status of one detail row, recording the user. It needs just the detail id,
    ''' user and status, and it calls the separate procedure whose name ends in _STS.
    ''' </summary>
    Public Function F_SET_UPDATE_STS_TBL_CATALOGO_DET(ByVal pID_CATALOGO_DET As String, ByVal pUSUREG As String, ByVal pSTATUS As String, ByVal str_NombreDataBase As String) As DataSet
        Dim ds_Datos As New DataSet
        ' The status validator checks only these three fields, so catalog id, description and
        ' value are neither required nor checked on this path.
        Dim str_Resultado As String = Validar_Datos_Update_Sts_TBL_CATALOGO_DET(pID_CATALOGO_DET, pUSUREG, pSTATUS)
        If str_Resultado = "" Then
            Try
                ' The argument order is detail id, user, status, each quote-doubled and wrapped in
                ' quotes. For example, 12, jperez and 2 produce SP_SET_UPDATE_TBL_CATALOGO_DET_STS
                ' '12', 'jperez', '2' followed by a trailing space.
                str_cadenaSQL = "SP_SET_UPDATE_TBL_CATALOGO_DET_STS '" + Replace(pID_CATALOGO_DET, "'", "''") + "', '" + Replace(pUSUREG, "'", "''") + "', '" + Replace(pSTATUS, "'", "''") + "' "
                ds_Datos = EjecutaQuerySQL(str_cadenaSQL, str_NombreDataBase)
                Return ds_Datos
            Catch ex As Exception
                str_mensaje = ex.Message
                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        Else
            Return FG_Validaciones.CreaDataSetError("0", str_Resultado)
        End If
    End Function
    ''' <summary>
    ''' Builds a list of every failed rule rather than stopping at the first one, so a single bad
    ''' field can add several messages. The literal "T" turns off all checks for the field that
    ''' holds it.
    ''' </summary>
    Private Function Validar_Datos_Get_TBL_CATALOGO_DET(ByVal pID_CATALOGO_DET As String, ByVal pID_CATALOGO As String, ByVal pCD_DESCRIPCION As String, ByVal pCD_VALOR As String, ByVal pSTATUS As String) As String
        Dim str_Resultado As String = ""
        Try
            ' Each check is wrapped in its own "T" test. For example, pID_CATALOGO_DET = "T" skips
            ' all five id checks, while "t" in lower case is checked and fails as non-numeric.
            If pID_CATALOGO_DET <> "T" Then
                ' Only the empty string and exactly one space count as blank. "  " (two spaces)
                ' passes this test but is still caught by the numeric check below.
                If pID_CATALOGO_DET = "" Or pID_CATALOGO_DET = " " Then
                    str_Resultado = str_Resultado + "El campo: pID_CATALOGO_DET, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pID_CATALOGO_DET <> "T" Then
                ' IsNumeric rejects letters, so "abc" adds this message. The zero, negative and
                ' decimal checks still run afterwards for the same value.
                If IsNumeric(pID_CATALOGO_DET) = False Then
                    str_Resultado = str_Resultado + "El campo: pID_CATALOGO_DET, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pID_CATALOGO_DET <> "T" Then
                ' This is a plain string comparison, so only the exact text "0" is refused here.
                ' "00" or "0.0" reach the later checks, and "0.0" is reported as decimal.
                If pID_CATALOGO_DET = "0" Then
                    str_Resultado = str_Resultado + "El campo: pID_CATALOGO_DET, no acepta valor CERO (0). <br>"
                End If
            End If
            If pID_CATALOGO_DET <> "T" Then
                ' Val reads the leading number, so "-3" gives -3 and is reported as negative. A
                ' value like "5" gives 5 and passes.
                If Val(pID_CATALOGO_DET) < 0 Then
                    str_Resultado = str_Resultado + "El campo: pID_CATALOGO_DET, no se aceptan valores negativos. <br>"
                End If
            End If
            If pID_CATALOGO_DET <> "T" Then
                ' The test requires the dot at position 1 or later. "1.5" has its dot at index 1
                ' and is reported, while ".5" has it at index 0 and is not reported by this check.
                If pID_CATALOGO_DET.IndexOf(".", 0) > 0 Then
                    str_Resultado = str_Resultado + "El campo: pID_CATALOGO_DET, no se aceptan valores decimales. <br>"
                End If
            End If
            If pID_CATALOGO <> "T" Then
                If pID_CATALOGO = "" Or pID_CATALOGO = " " Then
                    str_Resultado = str_Resultado + "El campo: pID_CATALOGO, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pID_CATALOGO <> "T" Then
                If IsNumeric(pID_CATALOGO) = False Then
                    str_Resultado = str_Resultado + "El campo: pID_CATALOGO, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pID_CATALOGO <> "T" Then
                If pID_CATALOGO = "0" Then
                    str_Resultado = str_Resultado + "El campo: pID_CATALOGO, no acepta valor CERO (0). <br>"
                End If
            End If
            If pID_CATALOGO <> "T" Then
                If Val(pID_CATALOGO) < 0 Then
                    str_Resultado = str_Resultado + "El campo: pID_CATALOGO, no se aceptan valores negativos. <br>"
                End If
            End If
            If pID_CATALOGO <> "T" Then
                If pID_CATALOGO.IndexOf(".", 0) > 0 Then
                    str_Resultado = str_Resultado + "El campo: pID_CATALOGO, no se aceptan valores decimales. <br>"
                End If
            End If
            ' Text fields follow the opposite rule: a value that IsNumeric accepts is refused.
            ' "123" is therefore rejected for description, while "A1" is allowed.
            If pCD_DESCRIPCION <> "T" Then
                If pCD_DESCRIPCION = "" Or pCD_DESCRIPCION = " " Then
                    str_Resultado = str_Resultado + "El campo: pCD_DESCRIPCION, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pCD_DESCRIPCION <> "T" Then
                If IsNumeric(pCD_DESCRIPCION) = True Then
                    str_Resultado = str_Resultado + "El campo: pCD_DESCRIPCION, solo se aceptan valores texto. <br>"
                End If
            End If
            If pCD_DESCRIPCION <> "T" Then
                ' "0" already fails the text check above, so a description of "0" collects both
                ' the text message and this zero message.
                If pCD_DESCRIPCION = "0" Then
                    str_Resultado = str_Resultado + "El campo: pCD_DESCRIPCION, no acepta valor CERO (0). <br>"
                End If
            End If
            If pCD_DESCRIPCION <> "T" Then
                ' Length counts characters, so 50 is accepted and 51 adds this message. The check
                ' sits alongside, not instead of, the procedure's own NVarChar(100) parameter
                ' size.
                If pCD_DESCRIPCION.Length > 50 Then
                    str_Resultado = str_Resultado + "El campo: pCD_DESCRIPCION, supera la longitud permitida. Longitud Permitida: 50." + "<br>"
                End If
            End If
            If pCD_VALOR <> "T" Then
                If pCD_VALOR = "" Or pCD_VALOR = " " Then
                    str_Resultado = str_Resultado + "El campo: pCD_VALOR, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pCD_VALOR <> "T" Then
                If IsNumeric(pCD_VALOR) = True Then
                    str_Resultado = str_Resultado + "El campo: pCD_VALOR, solo se aceptan valores texto. <br>"
                End If
            End If
            If pCD_VALOR <> "T" Then
                If pCD_VALOR = "0" Then
                    str_Resultado = str_Resultado + "El campo: pCD_VALOR, no acepta valor CERO (0). <br>"
                End If
            End If
            If pCD_VALOR <> "T" Then
                If pCD_VALOR.Length > 50 Then
                    str_Resultado = str_Resultado + "El campo: pCD_VALOR, supera la longitud permitida. Longitud Permitida: 50." + "<br>"
                End If
            End If
            ' Status is checked like the ids: it must be a positive whole number such as "1" or
            ' "2", unless it is "T".
            If pSTATUS <> "T" Then
                If pSTATUS = "" Or pSTATUS = " " Then
                    str_Resultado = str_Resultado + "El campo: pSTATUS, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pSTATUS <> "T" Then
                If IsNumeric(pSTATUS) = False Then
                    str_Resultado = str_Resultado + "El campo: pSTATUS, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pSTATUS <> "T" Then
                If pSTATUS = "0" Then
                    str_Resultado = str_Resultado + "El campo: pSTATUS, no acepta valor CERO (0). <br>"
                End If
            End If
            If pSTATUS <> "T" Then
                If Val(pSTATUS) < 0 Then
                    str_Resultado = str_Resultado + "El campo: pSTATUS, no se aceptan valores negativos. <br>"
                End If
            End If
            If pSTATUS <> "T" Then
                If pSTATUS.IndexOf(".", 0) > 0 Then
                    str_Resultado = str_Resultado + "El campo: pSTATUS, no se aceptan valores decimales. <br>"
                End If
            End If
            ' An empty return means every field either passed or was "T". Any text here means the
            ' caller must not run the query.
            Return str_Resultado
        Catch ex As Exception
            ' A Nothing argument gets past the "T" and blank comparisons, because VB treats
            ' Nothing as an empty string there, but it throws when .Length is read. The exception
            ' message then replaces every message gathered so far.
            str_Resultado = ex.Message
            Return str_Resultado
        End Try
    End Function
    ''' <summary>
    ''' Checks the four inputs for an insert. There is no detail id or status here because the
    ''' procedure generates the id and sets its own initial state.
    ''' </summary>
    Private Function Validar_Datos_Insert_TBL_CATALOGO_DET(ByVal pID_CATALOGO As String, ByVal pCD_DESCRIPCION As String, ByVal pCD_VALOR As String, ByVal pUSUREG As String) As String
        Dim str_Resultado As String = ""
        Try
            ' The catalog id gets the same five numeric checks as in the query validator, so a new
            ' row must name a positive whole-number parent.
            If pID_CATALOGO <> "T" Then
                If pID_CATALOGO = "" Or pID_CATALOGO = " " Then
                    str_Resultado = str_Resultado + "El campo: pID_CATALOGO, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pID_CATALOGO <> "T" Then
                If IsNumeric(pID_CATALOGO) = False Then
                    str_Resultado = str_Resultado + "El campo: pID_CATALOGO, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pID_CATALOGO <> "T" Then
                If pID_CATALOGO = "0" Then
                    str_Resultado = str_Resultado + "El campo: pID_CATALOGO, no acepta valor CERO (0). <br>"
                End If
            End If
            If pID_CATALOGO <> "T" Then
                If Val(pID_CATALOGO) < 0 Then
                    str_Resultado = str_Resultado + "El campo: pID_CATALOGO, no se aceptan valores negativos. <br>"
                End If
            End If
            If pID_CATALOGO <> "T" Then
                If pID_CATALOGO.IndexOf(".", 0) > 0 Then
                    str_Resultado = str_Resultado + "El campo: pID_CATALOGO, no se aceptan valores decimales. <br>"
                End If
            End If
            If pCD_DESCRIPCION <> "T" Then
                If pCD_DESCRIPCION = "" Or pCD_DESCRIPCION = " " Then
                    str_Resultado = str_Resultado + "El campo: pCD_DESCRIPCION, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pCD_DESCRIPCION <> "T" Then
                If IsNumeric(pCD_DESCRIPCION) = True Then
                    str_Resultado = str_Resultado + "El campo: pCD_DESCRIPCION, solo se aceptan valores texto. <br>"
                End If
            End If
            If pCD_DESCRIPCION <> "T" Then
                If pCD_DESCRIPCION = "0" Then
                    str_Resultado = str_Resultado + "El campo: pCD_DESCRIPCION, no acepta valor CERO (0). <br>"
                End If
            End If
            If pCD_DESCRIPCION <> "T" Then
                If pCD_DESCRIPCION.Length > 50 Then
                    str_Resultado = str_Resultado + "El campo: pCD_DESCRIPCION, supera la longitud permitida. Longitud Permitida: 50." + "<br>"
                End If
            End If
            If pCD_VALOR <> "T" Then
                If pCD_VALOR = "" Or pCD_VALOR = " " Then
                    str_Resultado = str_Resultado + "El campo: pCD_VALOR, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pCD_VALOR <> "T" Then
                If IsNumeric(pCD_VALOR) = True Then
                    str_Resultado = str_Resultado + "El campo: pCD_VALOR, solo se aceptan valores texto. <br>"
                End If
            End If
            If pCD_VALOR <> "T" Then
                If pCD_VALOR = "0" Then
                    str_Resultado = str_Resultado + "El campo: pCD_VALOR, no acepta valor CERO (0). <br>"
                End If
            End If
            If pCD_VALOR <> "T" Then
                If pCD_VALOR.Length > 50 Then
                    str_Resultado = str_Resultado + "El campo: pCD_VALOR, supera la longitud permitida. Longitud Permitida: 50." + "<br>"
                End If
            End If
            ' The registering user is treated as text, so an all-digit value such as "1024" is
            ' refused with the text message.
            If pUSUREG <> "T" Then
                If pUSUREG = "" Or pUSUREG = " " Then
                    str_Resultado = str_Resultado + "El campo: pUSUREG, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pUSUREG <> "T" Then
                If IsNumeric(pUSUREG) = True Then
                    str_Resultado = str_Resultado + "El campo: pUSUREG, solo se aceptan valores texto. <br>"
                End If
            End If
            If pUSUREG <> "T" Then
                If pUSUREG = "0" Then
                    str_Resultado = str_Resultado + "El campo: pUSUREG, no acepta valor CERO (0). <br>"
                End If
            End If
            If pUSUREG <> "T" Then
                ' The user is capped at 10 characters, unlike 50 for description and value. For
                ' example, "operador_01" has 11 characters and is reported.
                If pUSUREG.Length > 10 Then
                    str_Resultado = str_Resultado + "El campo: pUSUREG, supera la longitud permitida. Longitud Permitida: 10." + "<br>"
                End If
            End If
            ' Insert callers get this text back directly as the method result, not wrapped in a
            ' DataSet.
            Return str_Resultado
        Catch ex As Exception
            str_Resultado = ex.Message
            Return str_Resultado
        End Try
    End Function
    ''' <summary>
    ''' Combines the query validator's id, catalog, description, value and status rules with the
    ''' insert validator's user rules. The rules repeat in place rather than calling those methods,
    ''' so a change to one validator has to be repeated in the others.
    ''' </summary>
    Private Function Validar_Datos_Update_TBL_CATALOGO_DET(ByVal pID_CATALOGO_DET As String, ByVal pID_CATALOGO As String, ByVal pCD_DESCRIPCION As String, ByVal pCD_VALOR As String, ByVal pUSUREG As String, ByVal pSTATUS As String) As String
        Dim str_Resultado As String = ""
        Try
            If pID_CATALOGO_DET <> "T" Then
                If pID_CATALOGO_DET = "" Or pID_CATALOGO_DET = " " Then
                    str_Resultado = str_Resultado + "El campo: pID_CATALOGO_DET, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pID_CATALOGO_DET <> "T" Then
                If IsNumeric(pID_CATALOGO_DET) = False Then
                    str_Resultado = str_Resultado + "El campo: pID_CATALOGO_DET, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pID_CATALOGO_DET <> "T" Then
                If pID_CATALOGO_DET = "0" Then
                    str_Resultado = str_Resultado + "El campo: pID_CATALOGO_DET, no acepta valor CERO (0). <br>"
                End If
            End If
            If pID_CATALOGO_DET <> "T" Then
                If Val(pID_CATALOGO_DET) < 0 Then
                    str_Resultado = str_Resultado + "El campo: pID_CATALOGO_DET, no se aceptan valores negativos. <br>"
                End If
            End If
            If pID_CATALOGO_DET <> "T" Then
                If pID_CATALOGO_DET.IndexOf(".", 0) > 0 Then
                    str_Resultado = str_Resultado + "El campo: pID_CATALOGO_DET, no se aceptan valores decimales. <br>"
                End If
            End If
            If pID_CATALOGO <> "T" Then
                If pID_CATALOGO = "" Or pID_CATALOGO = " " Then
                    str_Resultado = str_Resultado + "El campo: pID_CATALOGO, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pID_CATALOGO <> "T" Then
                If IsNumeric(pID_CATALOGO) = False Then
                    str_Resultado = str_Resultado + "El campo: pID_CATALOGO, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pID_CATALOGO <> "T" Then
                If pID_CATALOGO = "0" Then
                    str_Resultado = str_Resultado + "El campo: pID_CATALOGO, no acepta valor CERO (0). <br>"
                End If
            End If
            If pID_CATALOGO <> "T" Then
                If Val(pID_CATALOGO) < 0 Then
                    str_Resultado = str_Resultado + "El campo: pID_CATALOGO, no se aceptan valores negativos. <br>"
                End If
            End If
            If pID_CATALOGO <> "T" Then
                If pID_CATALOGO.IndexOf(".", 0) > 0 Then
                    str_Resultado = str_Resultado + "El campo: pID_CATALOGO, no se aceptan valores decimales. <br>"
                End If
            End If
            If pCD_DESCRIPCION <> "T" Then
                If pCD_DESCRIPCION = "" Or pCD_DESCRIPCION = " " Then
                    str_Resultado = str_Resultado + "El campo: pCD_DESCRIPCION, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pCD_DESCRIPCION <> "T" Then
                If IsNumeric(pCD_DESCRIPCION) = True Then
                    str_Resultado = str_Resultado + "El campo: pCD_DESCRIPCION, solo se aceptan valores texto. <br>"
                End If
            End If
            If pCD_DESCRIPCION <> "T" Then
                If pCD_DESCRIPCION = "0" Then
                    str_Resultado = str_Resultado + "El campo: pCD_DESCRIPCION, no acepta valor CERO (0). <br>"
                End If
            End If
            If pCD_DESCRIPCION <> "T" Then
                If pCD_DESCRIPCION.Length > 50 Then
                    str_Resultado = str_Resultado + "El campo: pCD_DESCRIPCION, supera la longitud permitida. Longitud Permitida: 50." + "<br>"
                End If
            End If
            If pCD_VALOR <> "T" Then
                If pCD_VALOR = "" Or pCD_VALOR = " " Then
                    str_Resultado = str_Resultado + "El campo: pCD_VALOR, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pCD_VALOR <> "T" Then
                If IsNumeric(pCD_VALOR) = True Then
                    str_Resultado = str_Resultado + "El campo: pCD_VALOR, solo se aceptan valores texto. <br>"
                End If
            End If
            If pCD_VALOR <> "T" Then
                If pCD_VALOR = "0" Then
                    str_Resultado = str_Resultado + "El campo: pCD_VALOR, no acepta valor CERO (0). <br>"
                End If
            End If
            If pCD_VALOR <> "T" Then
                If pCD_VALOR.Length > 50 Then
                    str_Resultado = str_Resultado + "El campo: pCD_VALOR, supera la longitud permitida. Longitud Permitida: 50." + "<br>"
                End If
            End If
            If pUSUREG <> "T" Then
                If pUSUREG = "" Or pUSUREG = " " Then
                    str_Resultado = str_Resultado + "El campo: pUSUREG, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pUSUREG <> "T" Then
                If IsNumeric(pUSUREG) = True Then
                    str_Resultado = str_Resultado + "El campo: pUSUREG, solo se aceptan valores texto. <br>"
                End If
            End If
            If pUSUREG <> "T" Then
                If pUSUREG = "0" Then
                    str_Resultado = str_Resultado + "El campo: pUSUREG, no acepta valor CERO (0). <br>"
                End If
            End If
            If pUSUREG <> "T" Then
                If pUSUREG.Length > 10 Then
                    str_Resultado = str_Resultado + "El campo: pUSUREG, supera la longitud permitida. Longitud Permitida: 10." + "<br>"
                End If
            End If
            ' Status must be a positive whole number here as well. For example, "-1" passes
            ' IsNumeric and the zero test but is reported by the Val check as negative.
            If pSTATUS <> "T" Then
                If pSTATUS = "" Or pSTATUS = " " Then
                    str_Resultado = str_Resultado + "El campo: pSTATUS, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pSTATUS <> "T" Then
                If IsNumeric(pSTATUS) = False Then
                    str_Resultado = str_Resultado + "El campo: pSTATUS, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pSTATUS <> "T" Then
                If pSTATUS = "0" Then
                    str_Resultado = str_Resultado + "El campo: pSTATUS, no acepta valor CERO (0). <br>"
                End If
            End If
            If pSTATUS <> "T" Then
                If Val(pSTATUS) < 0 Then
                    str_Resultado = str_Resultado + "El campo: pSTATUS, no se aceptan valores negativos. <br>"
                End If
            End If
            If pSTATUS <> "T" Then
                If pSTATUS.IndexOf(".", 0) > 0 Then
                    str_Resultado = str_Resultado + "El campo: pSTATUS, no se aceptan valores decimales. <br>"
                End If
            End If
            ' Every field that is not "T" and passes its rules contributes nothing, so a fully
            ' valid set of inputs returns "".
            Return str_Resultado
        Catch ex As Exception
            str_Resultado = ex.Message
            Return str_Resultado
        End Try
    End Function
    ''' <summary>
    ''' Validates only the id, user and status needed to change a row's status. The rules for each
    ''' field are the same as in the full update validator.
    ''' </summary>
    Private Function Validar_Datos_Update_Sts_TBL_CATALOGO_DET(ByVal pID_CATALOGO_DET As String, ByVal pUSUREG As String, ByVal pSTATUS As String) As String
        Dim str_Resultado As String = ""
        Try
            ' The detail id must name an existing row by a positive whole number. "T" skips these
            ' checks and is passed to the procedure unchanged.
            If pID_CATALOGO_DET <> "T" Then
                If pID_CATALOGO_DET = "" Or pID_CATALOGO_DET = " " Then
                    str_Resultado = str_Resultado + "El campo: pID_CATALOGO_DET, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pID_CATALOGO_DET <> "T" Then
                If IsNumeric(pID_CATALOGO_DET) = False Then
                    str_Resultado = str_Resultado + "El campo: pID_CATALOGO_DET, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pID_CATALOGO_DET <> "T" Then
                If pID_CATALOGO_DET = "0" Then
                    str_Resultado = str_Resultado + "El campo: pID_CATALOGO_DET, no acepta valor CERO (0). <br>"
                End If
            End If
            If pID_CATALOGO_DET <> "T" Then
                If Val(pID_CATALOGO_DET) < 0 Then
                    str_Resultado = str_Resultado + "El campo: pID_CATALOGO_DET, no se aceptan valores negativos. <br>"
                End If
            End If
            If pID_CATALOGO_DET <> "T" Then
                If pID_CATALOGO_DET.IndexOf(".", 0) > 0 Then
                    str_Resultado = str_Resultado + "El campo: pID_CATALOGO_DET, no se aceptan valores decimales. <br>"
                End If
            End If
            ' The same 10-character text limit and numeric rejection as in the other validators
            ' apply to the user on this path.
            If pUSUREG <> "T" Then
                If pUSUREG = "" Or pUSUREG = " " Then
                    str_Resultado = str_Resultado + "El campo: pUSUREG, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pUSUREG <> "T" Then
                If IsNumeric(pUSUREG) = True Then
                    str_Resultado = str_Resultado + "El campo: pUSUREG, solo se aceptan valores texto. <br>"
                End If
            End If
            If pUSUREG <> "T" Then
                If pUSUREG = "0" Then
                    str_Resultado = str_Resultado + "El campo: pUSUREG, no acepta valor CERO (0). <br>"
                End If
            End If
            If pUSUREG <> "T" Then
                If pUSUREG.Length > 10 Then
                    str_Resultado = str_Resultado + "El campo: pUSUREG, supera la longitud permitida. Longitud Permitida: 10." + "<br>"
                End If
            End If
            ' A status of "0" fails both the exact-zero test here and nothing else, because "0" is
            ' numeric, not negative and has no dot.
            If pSTATUS <> "T" Then
                If pSTATUS = "" Or pSTATUS = " " Then
                    str_Resultado = str_Resultado + "El campo: pSTATUS, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pSTATUS <> "T" Then
                If IsNumeric(pSTATUS) = False Then
                    str_Resultado = str_Resultado + "El campo: pSTATUS, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pSTATUS <> "T" Then
                If pSTATUS = "0" Then
                    str_Resultado = str_Resultado + "El campo: pSTATUS, no acepta valor CERO (0). <br>"
                End If
            End If
            If pSTATUS <> "T" Then
                If Val(pSTATUS) < 0 Then
                    str_Resultado = str_Resultado + "El campo: pSTATUS, no se aceptan valores negativos. <br>"
                End If
            End If
            If pSTATUS <> "T" Then
                If pSTATUS.IndexOf(".", 0) > 0 Then
                    str_Resultado = str_Resultado + "El campo: pSTATUS, no se aceptan valores decimales. <br>"
                End If
            End If
            ' An empty string sends the status update to the database. Anything else becomes the
            ' error DataSet text.
            Return str_Resultado
        Catch ex As Exception
            ' If any argument is Nothing, the .Length read on the user field throws, and only the
            ' exception message is returned.
            str_Resultado = ex.Message
            Return str_Resultado
        End Try
    End Function
End Class
