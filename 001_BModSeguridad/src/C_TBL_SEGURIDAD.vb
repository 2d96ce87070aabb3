' Reads, inserts and updates user rows through stored procedures, and each public method first
' runs a private validator. A validator returns "" when the input passes, or a run of Spanish
' messages each ending in "<br>". The lookup and both updates put quote-escaped arguments into
' command text and pass it, with the database name, to TraeDataSetSQL or EjecutaQuerySQL. Their
' failures come back as an error DataSet from FG_Validaciones.CreaDataSetError rather than as
' exceptions. The insert opens its own SqlConnection, binds named parameters and returns the new
' ID or a message as a string. In every validator a field value of exactly "T" skips all of that
' field's checks, and "T" is still sent to the procedure.
Imports System.Data.SqlClient
''' <summary>
''' Declares no fields; each method works from its arguments plus str_cadenaSQL and str_mensaje,
''' which are not declared in any of these methods, so their values outlast each call.
''' </summary>
Public Class C_TBL_SEGURIDAD
    ''' <summary>
    ''' Looks up user rows from ID, SEG_USUARIO, both surnames, SEG_NOMBRE and status, any of which
    ''' may be "T" to skip its checks. Returns the DataSet from TraeDataSetSQL, or an error DataSet
    ''' with code "0" carrying either the validator's messages or the exception text.
    ''' </summary>
    Public Function F_GET_TBL_SEGURIDAD(ByVal pID_NUMUSR As String, ByVal pSEG_USUARIO As String, ByVal pSEG_NOMBRE As String, ByVal pSEG_APEPATERNO As String, ByVal pSEG_APEMATERNO As String, ByVal pSEG_STATUS As String, ByVal str_NombreDataBase As String) As DataSet
        ' Ds is replaced by the helper's result before it is returned, so the empty DataSet
        ' created here never reaches the caller.
        Dim Ds As New DataSet()
        Dim ErrorE As String

        ' Every field check runs before the database is touched. For example, pID_NUMUSR "12",
        ' text names within their lengths and status "1" give "", so the query runs.
        ErrorE = Validar_Datos_Get_TBL_SEGURIDAD(pID_NUMUSR, pSEG_USUARIO, pSEG_NOMBRE, pSEG_APEPATERNO, pSEG_APEMATERNO, pSEG_STATUS)
        ' Any non-empty text blocks the query, including an exception message caught inside the
        ' validator.
        If ErrorE = "" Then
            Try


                ' Builds an EXEC line with the six values as positional quoted literals, so their
                ' order must match the procedure's parameter list. Each embedded single quote is
                ' doubled so the literal stays closed: a value ab'c is sent as 'ab''c'.
                str_cadenaSQL = "SP_GET_TBL_SEGURIDAD " & "'" & Replace(pID_NUMUSR, "'", "''") & "', " & "'" & Replace(pSEG_USUARIO, "'", "''") & "', " & "'" & Replace(pSEG_NOMBRE, "'", "''") & "', " & "'" & Replace(pSEG_APEPATERNO, "'", "''") & "', " & "'" & Replace(pSEG_APEMATERNO, "'", "''") & "', " & "'" & Replace(pSEG_STATUS, "'", "''") & "'"

                ' TraeDataSetSQL receives the finished command text and the database name; its
                ' DataSet is handed back unchanged.
                Ds = TraeDataSetSQL(str_cadenaSQL, str_NombreDataBase)
                Return Ds
            Catch ex As Exception
                ' The exception text is kept in str_mensaje as well as returned, so it stays
                ' readable after the call.
                str_mensaje = ex.Message
                ' Runtime failures use the same code "0" as validation failures, so the code alone
                ' does not tell them apart; only the message text does.
                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try

        Else
            ' Validation messages go back in the same error DataSet form, with their "<br>"
            ' separators intact.
            Return FG_Validaciones.CreaDataSetError("0", ErrorE)
        End If

    End Function

    Public Function F_SET_INSERT_TBL_SEGURIDAD(ByVal pSEG_USUARIO As String, ByVal pSEG_NOMBRE As String, ByVal pSEG_APEPATERNO As String, ByVal pSEG_APEMATERNO As String, ByVal pSEG_USUARIOREGISTRO As String, ByVal str_NombreDataBase As String) As String
        Dim Existe As String
        Dim Validar As String
        Dim cadena As String
        ' Conexion is created up front so that the Close in the Catch block always has an object
        ' to call, even when the constructor below throws on a bad connection string.
        Dim Conexion As New SqlConnection
        Dim Cmd As New SqlCommand
        ' PInput is reassigned for each parameter, and each New makes a distinct SqlParameter, so
        ' parameters already added to Cmd keep their own settings.
        Dim PInput As New SqlParameter

        ' There is no ID argument here; the ID comes back through the @POU_ID_NUMUSR output
        ' parameter instead.
        Validar = Validar_Datos_Insert_TBL_SEGURIDAD(pSEG_USUARIO, pSEG_NOMBRE, pSEG_APEPATERNO, pSEG_APEMATERNO, pSEG_USUARIOREGISTRO)
        If Validar = "" Then
            Try

                ' Despite its name, the value must be a connection string, because it goes
                ' straight into the SqlConnection constructor.
                cadena = str_NombreDataBase

                Conexion = New SqlConnection(cadena)
                ' With CommandType.StoredProcedure the text is the procedure name and SqlClient
                ' binds parameters by name, so the order of the Add calls need not follow the
                ' procedure's declaration.
                Cmd = New SqlCommand("SP_SET_INSERT_TBL_SEGURIDAD ", Conexion)
                Cmd.CommandType = CommandType.StoredProcedure

                ' Each input is NVarChar(100). The validator's caps of 25, 30 and 10 characters
                ' keep accepted values within that size, while a skipped "T" is sent as the
                ' one-letter string.
                PInput = New SqlParameter("@PIN_SEG_USUARIO", SqlDbType.NVarChar, 100)
                PInput.Direction = ParameterDirection.Input
                PInput.Value = pSEG_USUARIO
                Cmd.Parameters.Add(PInput)

                PInput = New SqlParameter("@PIN_SEG_NOMBRE", SqlDbType.NVarChar, 100)
                PInput.Direction = ParameterDirection.Input
                PInput.Value = pSEG_NOMBRE
                Cmd.Parameters.Add(PInput)

                PInput = New SqlParameter("@PIN_SEG_APEPATERNO", SqlDbType.NVarChar, 100)
                PInput.Direction = ParameterDirection.Input
                PInput.Value = pSEG_APEPATERNO
                Cmd.Parameters.Add(PInput)

                PInput = New SqlParameter("@PIN_SEG_APEMATERNO", SqlDbType.NVarChar, 100)
                PInput.Direction = ParameterDirection.Input
                PInput.Value = pSEG_APEMATERNO
                Cmd.Parameters.Add(PInput)

                PInput = New SqlParameter("@PIN_SEG_USUARIOREGISTRO", SqlDbType.NVarChar, 100)
                PInput.Direction = ParameterDirection.Input
                PInput.Value = pSEG_USUARIOREGISTRO
                Cmd.Parameters.Add(PInput)

                ' The output parameter gets no value before execution. Its size of 100 bounds how
                ' many characters SqlClient reads back into it.
                PInput = New SqlParameter("@POU_ID_NUMUSR", SqlDbType.NVarChar, 100)
                PInput.Direction = ParameterDirection.Output
                Cmd.Parameters.Add(PInput)

                '--------Ejecutamos-------
                Conexion.Open()
                ' ExecuteNonQuery runs the procedure, and SqlClient fills output parameter values
                ' once execution completes.
                Cmd.ExecuteNonQuery()
                ' Closing before reading the output is fine because the value already sits on the
                ' SqlParameter object.
                Conexion.Close()
                ' Convert.ToString turns a DBNull output into "". If the procedure leaves the
                ' output unset, the method returns an empty string rather than an ID.
                Existe = Convert.ToString(Cmd.Parameters("@POU_ID_NUMUSR").Value)
                Return Existe
            Catch ex As Exception
                ' Close has no effect on a connection that never opened, so this covers failures
                ' both before and after Open.
                Conexion.Close()
                str_mensaje = ex.Message
                ' The raw exception text goes back in the same string slot that a successful ID
                ' would use.
                Return str_mensaje
            End Try
        Else
            ' This branch always returns non-empty text, one "<br>"-ended message per failed rule.
            Return Validar
        End If

    End Function

    ''' <summary>
    ''' Sends the ID, SEG_USUARIO, SEG_NOMBRE, both surnames, SEG_USUARIOREGISTRO and status of one
    ''' user to SP_SET_UPDATE_TBL_SEGURIDAD through EjecutaQuerySQL. It uses the same
    ''' validate-then-execute flow and code-"0" error DataSet as the lookup.
    ''' </summary>
    Public Function F_SET_UPDATE_TBL_SEGURIDAD(ByVal pID_NUMUSR As String, ByVal pSEG_USUARIO As String, ByVal pSEG_NOMBRE As String, ByVal pSEG_APEPATERNO As String, ByVal pSEG_APEMATERNO As String, ByVal pSEG_USUARIOREGISTRO As String, ByVal pSEG_STATUS As String, ByVal str_NombreDataBase As String) As DataSet
        Dim Ds As New DataSet()
        Dim ErrorE As String

        ' Unless it is "T", pID_NUMUSR must be numeric, not "0" and not negative, and the other
        ' fields pass the text, length and status rules.
        ErrorE = Validar_Datos_Update_TBL_SEGURIDAD(pID_NUMUSR, pSEG_USUARIO, pSEG_NOMBRE, pSEG_APEPATERNO, pSEG_APEMATERNO, pSEG_USUARIOREGISTRO, pSEG_STATUS)
        If ErrorE = "" Then
            Try


                ' Seven literals in the order ID, SEG_USUARIO, SEG_NOMBRE, SEG_APEPATERNO,
                ' SEG_APEMATERNO, SEG_USUARIOREGISTRO, SEG_STATUS; the procedure must declare its
                ' parameters in that order. Single quotes are doubled as in the lookup.
                str_cadenaSQL = "SP_SET_UPDATE_TBL_SEGURIDAD " & "'" & Replace(pID_NUMUSR, "'", "''") & "', " & "'" & Replace(pSEG_USUARIO, "'", "''") & "', " & "'" & Replace(pSEG_NOMBRE, "'", "''") & "', " & "'" & Replace(pSEG_APEPATERNO, "'", "''") & "', " & "'" & Replace(pSEG_APEMATERNO, "'", "''") & "', " & "'" & Replace(pSEG_USUARIOREGISTRO, "'", "''") & "', " & "'" & Replace(pSEG_STATUS, "'", "''") & "'"

                ' EjecutaQuerySQL is used here instead of TraeDataSetSQL; whatever DataSet it
                ' yields is returned as is.
                Ds = EjecutaQuerySQL(str_cadenaSQL, str_NombreDataBase)
                Return Ds
            Catch ex As Exception
                str_mensaje = ex.Message
                ' The exception text is stored in str_mensaje and wrapped with code "0", just as a
                ' validation failure is.
                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try

        Else
            ' Validation messages are wrapped the same way, so the caller inspects one DataSet
            ' shape for both kinds of failure.
            Return FG_Validaciones.CreaDataSetError("0", ErrorE)
        End If

    End Function

    ''' <summary>
    ''' Sends only the ID, registering user and status to SP_SET_UPDATE_TBL_SEGURIDAD_STS, with the
    ''' same validate-then-execute flow and error DataSet as the full update.
    ''' </summary>
    Public Function F_SET_UPDATE_STS_TBL_SEGURIDAD(ByVal pID_NUMUSR As String, ByVal pSEG_USUARIOREGISTRO As String, ByVal pSEG_STATUS As String, ByVal str_NombreDataBase As String) As DataSet
        Dim Ds As New DataSet()
        Dim ErrorE As String

        ' Its validator checks only these three arguments, so the name fields play no part here.
        ErrorE = Validar_Datos_Update_Sts_TBL_SEGURIDAD(pID_NUMUSR, pSEG_USUARIOREGISTRO, pSEG_STATUS)
        If ErrorE = "" Then
            Try


                ' Three positional literals in the order ID, registering user, status. The space
                ' after the last quote does not change the statement.
                str_cadenaSQL = "SP_SET_UPDATE_TBL_SEGURIDAD_STS " & "'" & Replace(pID_NUMUSR, "'", "''") & "', " & "'" & Replace(pSEG_USUARIOREGISTRO, "'", "''") & "', " & "'" & Replace(pSEG_STATUS, "'", "''") & "' "

                ' The result of EjecutaQuerySQL is returned without inspection.
                Ds = EjecutaQuerySQL(str_cadenaSQL, str_NombreDataBase)
                Return Ds
            Catch ex As Exception
                str_mensaje = ex.Message
                ' Same code-"0" error DataSet as the other DataSet methods.
                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try

        Else
            Return FG_Validaciones.CreaDataSetError("0", ErrorE)
        End If

    End Function

    ''' <summary>
    ''' Returns "" when all six lookup arguments pass, otherwise one "&lt;br&gt;"-ended message per
    ''' failed rule. The rules are independent, so one bad value can add several messages.
    ''' </summary>
    Private Function Validar_Datos_Get_TBL_SEGURIDAD(ByVal pID_NUMUSR As String, ByVal pSEG_USUARIO As String, ByVal pSEG_NOMBRE As String, ByVal pSEG_APEPATERNO As String, ByVal pSEG_APEMATERNO As String, ByVal pSEG_STATUS As String) As String
        Dim Final As String
        ' Final starts empty, and an empty result is what the calling method treats as valid.
        Final = ""

        Try


            ' For an ID of "", this rule fires and IsNumeric("") is also False, so the same field
            ' adds two messages.
            If pID_NUMUSR <> "T" Then
                If pID_NUMUSR = "" Or pID_NUMUSR = " " Then
                    Final = Final & "El campo: pID_NUMUSR, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pID_NUMUSR <> "T" Then
                ' IsNumeric also accepts forms such as "1e3" or " 7", so this rule alone does not
                ' limit the value to digits.
                If IsNumeric(pID_NUMUSR) = False Then
                    Final = Final & "El campo: pID_NUMUSR, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pID_NUMUSR <> "T" Then
                ' The comparison is textual: "0" is rejected but "00" is not, and Val("00") is 0,
                ' so "00" passes the negative rule as well.
                If pID_NUMUSR = "0" Then
                    Final = Final & "El campo: pID_NUMUSR, no acepta valor CERO (0). <br>"
                End If
            End If
            If pID_NUMUSR <> "T" Then
                ' Val reads the leading number, so "-3" gives -3 and is rejected. Non-numeric text
                ' gives 0 and passes this rule, having already failed the IsNumeric one.
                If Val(pID_NUMUSR) < 0 Then
                    Final = Final & "El campo: pID_NUMUSR, no se aceptan valores negativos. <br>"
                End If
            End If
            If pID_NUMUSR <> "T" Then
                ' IndexOf(".", 0) >= 0 rejects a dot anywhere, including in first position, so
                ' "1.5" and ".5" both add this message.
                If pID_NUMUSR.IndexOf(".", 0) >= 0 Then
                    Final = Final & "El campo: pID_NUMUSR, no se aceptan valores decimales. <br>"
                End If
            End If
            If pSEG_USUARIO <> "T" Then
                ' Only "" and a single space count as blank. Two spaces pass this rule, and
                ' IsNumeric is False for them, so they pass the text rule too.
                If pSEG_USUARIO = "" Or pSEG_USUARIO = " " Then
                    Final = Final & "El campo: pSEG_USUARIO, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pSEG_USUARIO <> "T" Then
                ' This is the inverse of the ID rule: anything IsNumeric accepts, such as "123",
                ' is refused for a text field. "0" therefore fires both this rule and the zero
                ' rule below.
                If IsNumeric(pSEG_USUARIO) = True Then
                    Final = Final & "El campo: pSEG_USUARIO, solo se aceptan valores texto. <br>"
                End If
            End If
            If pSEG_USUARIO <> "T" Then
                If pSEG_USUARIO = "0" Then
                    Final = Final & "El campo: pSEG_USUARIO, no acepta valor CERO (0). <br>"
                End If
            End If
            If pSEG_USUARIO <> "T" Then
                ' Length is read directly, so a Nothing argument throws here, even though the
                ' equality tests above treat Nothing as "". The Catch then returns only the
                ' exception text, discarding messages already gathered.
                If pSEG_USUARIO.Length > 25 Then
                    Final = Final & "El campo: pSEG_USUARIO, supera la longitud permitida. Longitud Permitida: 25.<br>"
                End If
            End If
            If pSEG_NOMBRE <> "T" Then
                If pSEG_NOMBRE = "" Or pSEG_NOMBRE = " " Then
                    Final = Final & "El campo: pSEG_NOMBRE, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pSEG_NOMBRE <> "T" Then
                If IsNumeric(pSEG_NOMBRE) = True Then
                    Final = Final & "El campo: pSEG_NOMBRE, solo se aceptan valores texto. <br>"
                End If
            End If
            If pSEG_NOMBRE <> "T" Then
                If pSEG_NOMBRE = "0" Then
                    Final = Final & "El campo: pSEG_NOMBRE, no acepta valor CERO (0). <br>"
                End If
            End If
            If pSEG_NOMBRE <> "T" Then
                ' SEG_NOMBRE and both surnames share a 30-character cap while SEG_USUARIO allows
                ' 25; a 31-character surname adds exactly one message.
                If pSEG_NOMBRE.Length > 30 Then
                    Final = Final & "El campo: pSEG_NOMBRE, supera la longitud permitida. Longitud Permitida: 30.<br>"
                End If
            End If
            If pSEG_APEPATERNO <> "T" Then
                If pSEG_APEPATERNO = "" Or pSEG_APEPATERNO = " " Then
                    Final = Final & "El campo: pSEG_APEPATERNO, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pSEG_APEPATERNO <> "T" Then
                If IsNumeric(pSEG_APEPATERNO) = True Then
                    Final = Final & "El campo: pSEG_APEPATERNO, solo se aceptan valores texto. <br>"
                End If
            End If
            If pSEG_APEPATERNO <> "T" Then
                If pSEG_APEPATERNO = "0" Then
                    Final = Final & "El campo: pSEG_APEPATERNO, no acepta valor CERO (0). <br>"
                End If
            End If
            If pSEG_APEPATERNO <> "T" Then
                If pSEG_APEPATERNO.Length > 30 Then
                    Final = Final & "El campo: pSEG_APEPATERNO, supera la longitud permitida. Longitud Permitida: 30.<br>"
                End If
            End If
            If pSEG_APEMATERNO <> "T" Then
                If pSEG_APEMATERNO = "" Or pSEG_APEMATERNO = " " Then
                    Final = Final & "El campo: pSEG_APEMATERNO, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pSEG_APEMATERNO <> "T" Then
                If IsNumeric(pSEG_APEMATERNO) = True Then
                    Final = Final & "El campo: pSEG_APEMATERNO, solo se aceptan valores texto. <br>"
                End If
            End If
            If pSEG_APEMATERNO <> "T" Then
                If pSEG_APEMATERNO = "0" Then
                    Final = Final & "El campo: pSEG_APEMATERNO, no acepta valor CERO (0). <br>"
                End If
            End If
            If pSEG_APEMATERNO <> "T" Then
                If pSEG_APEMATERNO.Length > 30 Then
                    Final = Final & "El campo: pSEG_APEMATERNO, supera la longitud permitida. Longitud Permitida: 30.<br>"
                End If
            End If
            ' The status follows the same five numeric rules as the ID, so "1" passes and "0",
            ' "-1", "1.0" and "" each fail at least one.
            If pSEG_STATUS <> "T" Then
                If pSEG_STATUS = "" Or pSEG_STATUS = " " Then
                    Final = Final & "El campo: pSEG_STATUS, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pSEG_STATUS <> "T" Then
                If IsNumeric(pSEG_STATUS) = False Then
                    Final = Final & "El campo: pSEG_STATUS, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pSEG_STATUS <> "T" Then
                If pSEG_STATUS = "0" Then
                    Final = Final & "El campo: pSEG_STATUS, no acepta valor CERO (0). <br>"
                End If
            End If
            If pSEG_STATUS <> "T" Then
                If Val(pSEG_STATUS) < 0 Then
                    Final = Final & "El campo: pSEG_STATUS, no se aceptan valores negativos. <br>"
                End If
            End If
            If pSEG_STATUS <> "T" Then
                ' Any dot is refused here: "1.0" is numeric and not negative but still adds this
                ' message.
                If pSEG_STATUS.IndexOf(".", 0) >= 0 Then
                    Final = Final & "El campo: pSEG_STATUS, no se aceptan valores decimales. <br>"
                End If
            End If

            ' Every rule has run by this point, so the caller sees all problems at once rather
            ' than only the first.
            Return Final
        Catch ex As Exception
            ' An exception during checking becomes the whole result, which is non-empty and
            ' therefore still blocks the database call.
            Final = ex.Message
            Return Final
        End Try
    End Function


    ''' <summary>
    ''' Checks the five insert arguments with text rules only: blank, numeric, literal "0" and
    ''' length, with caps of 25 for SEG_USUARIO, 30 for the names and 10 for SEG_USUARIOREGISTRO. It
    ''' returns "" when all pass.
    ''' </summary>
    Private Function Validar_Datos_Insert_TBL_SEGURIDAD(ByVal pSEG_USUARIO As String, ByVal pSEG_NOMBRE As String, ByVal pSEG_APEPATERNO As String, ByVal pSEG_APEMATERNO As String, ByVal pSEG_USUARIOREGISTRO As String) As String
        Dim Final As String
        Final = ""

        Try


            ' As in the lookup, a "T" here skips the checks and reaches the procedure unchanged as
            ' the value "T".
            If pSEG_USUARIO <> "T" Then
                If pSEG_USUARIO = "" Or pSEG_USUARIO = " " Then
                    Final = Final & "El campo: pSEG_USUARIO, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pSEG_USUARIO <> "T" Then
                If IsNumeric(pSEG_USUARIO) = True Then
                    Final = Final & "El campo: pSEG_USUARIO, solo se aceptan valores texto. <br>"
                End If
            End If
            If pSEG_USUARIO <> "T" Then
                If pSEG_USUARIO = "0" Then
                    Final = Final & "El campo: pSEG_USUARIO, no acepta valor CERO (0). <br>"
                End If
            End If
            If pSEG_USUARIO <> "T" Then
                If pSEG_USUARIO.Length > 25 Then
                    Final = Final & "El campo: pSEG_USUARIO, supera la longitud permitida. Longitud Permitida: 25.<br>"
                End If
            End If
            If pSEG_NOMBRE <> "T" Then
                If pSEG_NOMBRE = "" Or pSEG_NOMBRE = " " Then
                    Final = Final & "El campo: pSEG_NOMBRE, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pSEG_NOMBRE <> "T" Then
                If IsNumeric(pSEG_NOMBRE) = True Then
                    Final = Final & "El campo: pSEG_NOMBRE, solo se aceptan valores texto. <br>"
                End If
            End If
            If pSEG_NOMBRE <> "T" Then
                If pSEG_NOMBRE = "0" Then
                    Final = Final & "El campo: pSEG_NOMBRE, no acepta valor CERO (0). <br>"
                End If
            End If
            If pSEG_NOMBRE <> "T" Then
                If pSEG_NOMBRE.Length > 30 Then
                    Final = Final & "El campo: pSEG_NOMBRE, supera la longitud permitida. Longitud Permitida: 30.<br>"
                End If
            End If
            If pSEG_APEPATERNO <> "T" Then
                If pSEG_APEPATERNO = "" Or pSEG_APEPATERNO = " " Then
                    Final = Final & "El campo: pSEG_APEPATERNO, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pSEG_APEPATERNO <> "T" Then
                If IsNumeric(pSEG_APEPATERNO) = True Then
                    Final = Final & "El campo: pSEG_APEPATERNO, solo se aceptan valores texto. <br>"
                End If
            End If
            If pSEG_APEPATERNO <> "T" Then
                If pSEG_APEPATERNO = "0" Then
                    Final = Final & "El campo: pSEG_APEPATERNO, no acepta valor CERO (0). <br>"
                End If
            End If
            If pSEG_APEPATERNO <> "T" Then
                If pSEG_APEPATERNO.Length > 30 Then
                    Final = Final & "El campo: pSEG_APEPATERNO, supera la longitud permitida. Longitud Permitida: 30.<br>"
                End If
            End If
            If pSEG_APEMATERNO <> "T" Then
                If pSEG_APEMATERNO = "" Or pSEG_APEMATERNO = " " Then
                    Final = Final & "El campo: pSEG_APEMATERNO, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pSEG_APEMATERNO <> "T" Then
                If IsNumeric(pSEG_APEMATERNO) = True Then
                    Final = Final & "El campo: pSEG_APEMATERNO, solo se aceptan valores texto. <br>"
                End If
            End If
            If pSEG_APEMATERNO <> "T" Then
                If pSEG_APEMATERNO = "0" Then
                    Final = Final & "El campo: pSEG_APEMATERNO, no acepta valor CERO (0). <br>"
                End If
            End If
            If pSEG_APEMATERNO <> "T" Then
                If pSEG_APEMATERNO.Length > 30 Then
                    Final = Final & "El campo: pSEG_APEMATERNO, supera la longitud permitida. Longitud Permitida: 30.<br>"
                End If
            End If
            ' A registering user such as "1234" is refused as numeric, and "abcdefghijk" (11
            ' characters) fails only the 10-character cap.
            If pSEG_USUARIOREGISTRO <> "T" Then
                If pSEG_USUARIOREGISTRO = "" Or pSEG_USUARIOREGISTRO = " " Then
                    Final = Final & "El campo: pSEG_USUARIOREGISTRO, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pSEG_USUARIOREGISTRO <> "T" Then
                If IsNumeric(pSEG_USUARIOREGISTRO) = True Then
                    Final = Final & "El campo: pSEG_USUARIOREGISTRO, solo se aceptan valores texto. <br>"
                End If
            End If
            If pSEG_USUARIOREGISTRO <> "T" Then
                If pSEG_USUARIOREGISTRO = "0" Then
                    Final = Final & "El campo: pSEG_USUARIOREGISTRO, no acepta valor CERO (0). <br>"
                End If
            End If
            If pSEG_USUARIOREGISTRO <> "T" Then
                If pSEG_USUARIOREGISTRO.Length > 10 Then
                    Final = Final & "El campo: pSEG_USUARIOREGISTRO, supera la longitud permitida. Longitud Permitida: 10.<br>"
                End If
            End If
            ' An empty result lets the insert open its connection; anything else is returned to
            ' the caller as is.
            Return Final
        Catch ex As Exception
            ' An exception here, such as from a Nothing argument reaching Length, replaces all
            ' gathered messages.
            Final = ex.Message
            Return Final
        End Try
    End Function


    ''' <summary>
    ''' Checks the ID, user, names and status with the same rules and messages as the lookup
    ''' validator, and the registering user as the status update does; "T" again skips a field.
    ''' </summary>
    Private Function Validar_Datos_Update_TBL_SEGURIDAD(ByVal pID_NUMUSR As String, ByVal pSEG_USUARIO As String, ByVal pSEG_NOMBRE As String, ByVal pSEG_APEPATERNO As String, ByVal pSEG_APEMATERNO As String, ByVal pSEG_USUARIOREGISTRO As String, ByVal pSEG_STATUS As String) As String
        ' Messages accumulate as in the lookup validator, and "" means the update may proceed.
        Dim Final As String
        Final = ""
        Try


            If pID_NUMUSR <> "T" Then
                If pID_NUMUSR = "" Or pID_NUMUSR = " " Then
                    Final = Final & "El campo: pID_NUMUSR, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pID_NUMUSR <> "T" Then
                If IsNumeric(pID_NUMUSR) = False Then
                    Final = Final & "El campo: pID_NUMUSR, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pID_NUMUSR <> "T" Then
                If pID_NUMUSR = "0" Then
                    Final = Final & "El campo: pID_NUMUSR, no acepta valor CERO (0). <br>"
                End If
            End If
            If pID_NUMUSR <> "T" Then
                If Val(pID_NUMUSR) < 0 Then
                    Final = Final & "El campo: pID_NUMUSR, no se aceptan valores negativos. <br>"
                End If
            End If
            If pID_NUMUSR <> "T" Then
                ' This decimal rule tests > 0, so it does not catch a dot in first position. ".5"
                ' is numeric, Val gives 0.5, and it passes every ID rule here, whereas the lookup
                ' validator refuses it.
                If pID_NUMUSR.IndexOf(".", 0) > 0 Then
                    Final = Final & "El campo: pID_NUMUSR, no se aceptan valores decimales. <br>"
                End If
            End If
            If pSEG_USUARIO <> "T" Then
                If pSEG_USUARIO = "" Or pSEG_USUARIO = " " Then
                    Final = Final & "El campo: pSEG_USUARIO, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pSEG_USUARIO <> "T" Then
                If IsNumeric(pSEG_USUARIO) = True Then
                    Final = Final & "El campo: pSEG_USUARIO, solo se aceptan valores texto. <br>"
                End If
            End If
            If pSEG_USUARIO <> "T" Then
                If pSEG_USUARIO = "0" Then
                    Final = Final & "El campo: pSEG_USUARIO, no acepta valor CERO (0). <br>"
                End If
            End If
            If pSEG_USUARIO <> "T" Then
                If pSEG_USUARIO.Length > 25 Then
                    Final = Final & "El campo: pSEG_USUARIO, supera la longitud permitida. Longitud Permitida: 25.<br>"
                End If
            End If
            If pSEG_NOMBRE <> "T" Then
                If pSEG_NOMBRE = "" Or pSEG_NOMBRE = " " Then
                    Final = Final & "El campo: pSEG_NOMBRE, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pSEG_NOMBRE <> "T" Then
                If IsNumeric(pSEG_NOMBRE) = True Then
                    Final = Final & "El campo: pSEG_NOMBRE, solo se aceptan valores texto. <br>"
                End If
            End If
            If pSEG_NOMBRE <> "T" Then
                If pSEG_NOMBRE = "0" Then
                    Final = Final & "El campo: pSEG_NOMBRE, no acepta valor CERO (0). <br>"
                End If
            End If
            If pSEG_NOMBRE <> "T" Then
                If pSEG_NOMBRE.Length > 30 Then
                    Final = Final & "El campo: pSEG_NOMBRE, supera la longitud permitida. Longitud Permitida: 30.<br>"
                End If
            End If
            If pSEG_APEPATERNO <> "T" Then
                If pSEG_APEPATERNO = "" Or pSEG_APEPATERNO = " " Then
                    Final = Final & "El campo: pSEG_APEPATERNO, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pSEG_APEPATERNO <> "T" Then
                If IsNumeric(pSEG_APEPATERNO) = True Then
                    Final = Final & "El campo: pSEG_APEPATERNO, solo se aceptan valores texto. <br>"
                End If
            End If
            If pSEG_APEPATERNO <> "T" Then
                If pSEG_APEPATERNO = "0" Then
                    Final = Final & "El campo: pSEG_APEPATERNO, no acepta valor CERO (0). <br>"
                End If
            End If
            If pSEG_APEPATERNO <> "T" Then
                If pSEG_APEPATERNO.Length > 30 Then
                    Final = Final & "El campo: pSEG_APEPATERNO, supera la longitud permitida. Longitud Permitida: 30.<br>"
                End If
            End If
            If pSEG_APEMATERNO <> "T" Then
                If pSEG_APEMATERNO = "" Or pSEG_APEMATERNO = " " Then
                    Final = Final & "El campo: pSEG_APEMATERNO, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pSEG_APEMATERNO <> "T" Then
                If IsNumeric(pSEG_APEMATERNO) = True Then
                    Final = Final & "El campo: pSEG_APEMATERNO, solo se aceptan valores texto. <br>"
                End If
            End If
            If pSEG_APEMATERNO <> "T" Then
                If pSEG_APEMATERNO = "0" Then
                    Final = Final & "El campo: pSEG_APEMATERNO, no acepta valor CERO (0). <br>"
                End If
            End If
            If pSEG_APEMATERNO <> "T" Then
                If pSEG_APEMATERNO.Length > 30 Then
                    Final = Final & "El campo: pSEG_APEMATERNO, supera la longitud permitida. Longitud Permitida: 30.<br>"
                End If
            End If
            ' SEG_USUARIOREGISTRO gets the same four text rules and 10-character cap as in the
            ' insert.
            If pSEG_USUARIOREGISTRO <> "T" Then
                If pSEG_USUARIOREGISTRO = "" Or pSEG_USUARIOREGISTRO = " " Then
                    Final = Final & "El campo: pSEG_USUARIOREGISTRO, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pSEG_USUARIOREGISTRO <> "T" Then
                If IsNumeric(pSEG_USUARIOREGISTRO) = True Then
                    Final = Final & "El campo: pSEG_USUARIOREGISTRO, solo se aceptan valores texto. <br>"
                End If
            End If
            If pSEG_USUARIOREGISTRO <> "T" Then
                If pSEG_USUARIOREGISTRO = "0" Then
                    Final = Final & "El campo: pSEG_USUARIOREGISTRO, no acepta valor CERO (0). <br>"
                End If
            End If
            If pSEG_USUARIOREGISTRO <> "T" Then
                If pSEG_USUARIOREGISTRO.Length > 10 Then
                    Final = Final & "El campo: pSEG_USUARIOREGISTRO, supera la longitud permitida. Longitud Permitida: 10.<br>"
                End If
            End If
            If pSEG_STATUS <> "T" Then
                If pSEG_STATUS = "" Or pSEG_STATUS = " " Then
                    Final = Final & "El campo: pSEG_STATUS, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pSEG_STATUS <> "T" Then
                If IsNumeric(pSEG_STATUS) = False Then
                    Final = Final & "El campo: pSEG_STATUS, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pSEG_STATUS <> "T" Then
                If pSEG_STATUS = "0" Then
                    Final = Final & "El campo: pSEG_STATUS, no acepta valor CERO (0). <br>"
                End If
            End If
            If pSEG_STATUS <> "T" Then
                If Val(pSEG_STATUS) < 0 Then
                    Final = Final & "El campo: pSEG_STATUS, no se aceptan valores negativos. <br>"
                End If
            End If
            If pSEG_STATUS <> "T" Then
                ' Same > 0 test as for the ID: "2.5" adds this message, ".5" does not.
                If pSEG_STATUS.IndexOf(".", 0) > 0 Then
                    Final = Final & "El campo: pSEG_STATUS, no se aceptan valores decimales. <br>"
                End If
            End If

            ' Reaching here means every rule ran; the concatenated messages, or "", go back to the
            ' full update.
            Return Final
        Catch ex As Exception
            ' A thrown exception becomes the only message and still prevents the update from
            ' running.
            Final = ex.Message
            Return Final
        End Try
    End Function

    ''' <summary>
    ''' Checks only what the status update sends: the ID and status with the numeric rules, and the
    ''' registering user with the text rules and a 10-character cap.
    ''' </summary>
    Private Function Validar_Datos_Update_Sts_TBL_SEGURIDAD(ByVal pID_NUMUSR As String, ByVal pSEG_USUARIOREGISTRO As String, ByVal pSEG_STATUS As String) As String
        Dim Final As String
        Final = ""

        Try


            If pID_NUMUSR <> "T" Then
                If pID_NUMUSR = "" Or pID_NUMUSR = " " Then
                    Final = Final & "El campo: pID_NUMUSR, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pID_NUMUSR <> "T" Then
                If IsNumeric(pID_NUMUSR) = False Then
                    Final = Final & "El campo: pID_NUMUSR, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pID_NUMUSR <> "T" Then
                If pID_NUMUSR = "0" Then
                    Final = Final & "El campo: pID_NUMUSR, no acepta valor CERO (0). <br>"
                End If
            End If
            If pID_NUMUSR <> "T" Then
                If Val(pID_NUMUSR) < 0 Then
                    Final = Final & "El campo: pID_NUMUSR, no se aceptan valores negativos. <br>"
                End If
            End If
            If pID_NUMUSR <> "T" Then
                ' The test is again > 0, so a dot at index 0 is not caught by this rule.
                If pID_NUMUSR.IndexOf(".", 0) > 0 Then
                    Final = Final & "El campo: pID_NUMUSR, no se aceptan valores decimales. <br>"
                End If
            End If
            If pSEG_USUARIOREGISTRO <> "T" Then
                If pSEG_USUARIOREGISTRO = "" Or pSEG_USUARIOREGISTRO = " " Then
                    Final = Final & "El campo: pSEG_USUARIOREGISTRO, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pSEG_USUARIOREGISTRO <> "T" Then
                If IsNumeric(pSEG_USUARIOREGISTRO) = True Then
                    Final = Final & "El campo: pSEG_USUARIOREGISTRO, solo se aceptan valores texto. <br>"
                End If
            End If
            If pSEG_USUARIOREGISTRO <> "T" Then
                If pSEG_USUARIOREGISTRO = "0" Then
                    Final = Final & "El campo: pSEG_USUARIOREGISTRO, no acepta valor CERO (0). <br>"
                End If
            End If
            If pSEG_USUARIOREGISTRO <> "T" Then
                ' An 11-character registering user fails here even when it passes every other text
                ' rule.
                If pSEG_USUARIOREGISTRO.Length > 10 Then
                    Final = Final & "El campo: pSEG_USUARIOREGISTRO, supera la longitud permitida. Longitud Permitida: 10.<br>"
                End If
            End If
            If pSEG_STATUS <> "T" Then
                If pSEG_STATUS = "" Or pSEG_STATUS = " " Then
                    Final = Final & "El campo: pSEG_STATUS, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pSEG_STATUS <> "T" Then
                If IsNumeric(pSEG_STATUS) = False Then
                    Final = Final & "El campo: pSEG_STATUS, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pSEG_STATUS <> "T" Then
                If pSEG_STATUS = "0" Then
                    Final = Final & "El campo: pSEG_STATUS, no acepta valor CERO (0). <br>"
                End If
            End If
            If pSEG_STATUS <> "T" Then
                If Val(pSEG_STATUS) < 0 Then
                    Final = Final & "El campo: pSEG_STATUS, no se aceptan valores negativos. <br>"
                End If
            End If
            If pSEG_STATUS <> "T" Then
                ' As for the ID, "3.0" is refused but ".5" passes this rule.
                If pSEG_STATUS.IndexOf(".", 0) > 0 Then
                    Final = Final & "El campo: pSEG_STATUS, no se aceptan valores decimales. <br>"
                End If
            End If

            ' "" here lets the status update build its command.
            Return Final
        Catch ex As Exception
            ' The exception text is the only result and keeps the status update from running.
            Final = ex.Message
            Return Final
        End Try
    End Function


End Class
