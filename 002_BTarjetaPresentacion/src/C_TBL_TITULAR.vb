''' <summary>
''' Data access for cardholder rows. Each public method validates its string arguments first and
''' reaches the database only when the validator returns an empty string. Failures come back in the
''' same shape as success: an error dataset, or plain text for the insert.
''' </summary>
Public Class C_TBL_TITULAR

#Region "F"

    ''' <summary>
    ''' Looks up holders through SP_GET_TBL_TITULAR. A field given as the exact text "T" skips all
    ''' of its checks and is sent as the literal "T". pIP_CVL_COMPANIA_NOMINA is not passed to the
    ''' validator, so no blank, numeric or length rule applies to it. Only its single quotes are
    ''' doubled.
    ''' </summary>
    Public Function F_GET_TBL_TITULAR(ByVal pID_TITULAR As String, ByVal pCLAVE_TITULAR As String, ByVal pID_TIPO_NOMINA As String, ByVal pTIT_TIPO_NOMINA As String, ByVal pTIT_DEPTO As String, ByVal pTIT_PUESTO As String, ByVal pTIT_NOMBRE As String, ByVal pTIT_APELLIDO_PATERNO As String, ByVal pTIT_APELLIDO_MATERNO As String, ByVal pTIT_TELEFONO As String, ByVal pTIT_MAIL As String, ByVal pTIT_TIPO_ORIGEN As String, ByVal pID_TITULAR_TRANSFERIR As String, ByVal pIP_STATUS As String, ByVal pIP_CVL_COMPANIA_NOMINA As String, ByVal str_NombreDataBase As String) As DataSet
        ' The dataset handed back is the one TraeDataSetSQL returns on success, or the one
        ' CreaDataSetError builds on failure. The shape a caller receives therefore depends on
        ' which path ran.
        Dim DATASET As New DataSet
        ' An empty result means every field passed. Any other text blocks the database call,
        ' including an exception message raised inside the validator.
        Dim Mensaje_Error As String = Validar_Datos_Get_TBL_TITULAR(pID_TITULAR, pCLAVE_TITULAR, pID_TIPO_NOMINA, pTIT_TIPO_NOMINA, pTIT_DEPTO, pTIT_PUESTO, pTIT_NOMBRE, pTIT_APELLIDO_PATERNO, pTIT_APELLIDO_MATERNO, pTIT_TELEFONO, pTIT_MAIL, pTIT_TIPO_ORIGEN, pID_TITULAR_TRANSFERIR, pIP_STATUS)
        ' The test is an exact match against "". Any non-empty text from the validator, however
        ' short, sends the call down the error branch and nothing reaches the database.
        If Mensaje_Error = "" Then
            ' Building the command text and calling the database both sit inside this Try. A
            ' failure in either becomes an error dataset instead of an exception escaping to the
            ' caller.
            Try
                ' The procedure is called with positional values, so this order must match the
                ' parameter order of SP_GET_TBL_TITULAR. Each value is sent as a quoted string
                ' literal, numeric ones too, with its single quotes doubled first.
                str_cadenaSQL = "SP_GET_TBL_TITULAR '" & SQL_Texto(pID_TITULAR) & "', '" & _
                                                            SQL_Texto(pCLAVE_TITULAR) & "', '" & _
                                                            SQL_Texto(pID_TIPO_NOMINA) & "', '" & _
                                                            SQL_Texto(pTIT_TIPO_NOMINA) & "', '" & _
                                                            SQL_Texto(pTIT_DEPTO) & "', '" & _
                                                            SQL_Texto(pTIT_PUESTO) & "', '" & _
                                                            SQL_Texto(pTIT_NOMBRE) & "', '" & _
                                                            SQL_Texto(pTIT_APELLIDO_PATERNO) & "', '" & _
                                                            SQL_Texto(pTIT_APELLIDO_MATERNO) & "', '" & _
                                                            SQL_Texto(pTIT_TELEFONO) & "', '" & _
                                                            SQL_Texto(pTIT_MAIL) & "', '" & _
                                                            SQL_Texto(pTIT_TIPO_ORIGEN) & "', '" & _
                                                            SQL_Texto(pID_TITULAR_TRANSFERIR) & "', '" & _
                                                            SQL_Texto(pIP_STATUS) & "', '" & SQL_Texto(pIP_CVL_COMPANIA_NOMINA) & "'"

                ' Example: a surname such as O'Hara leaves SQL_Texto as O''Hara, travels as
                ' 'O''Hara' and is read by the server as O'Hara. The company value sent last has
                ' no validation at all. Because & treats Nothing as an empty string, a Nothing
                ' company value is sent as ''.
                DATASET = TraeDataSetSQL(str_cadenaSQL, str_NombreDataBase)
                Return DATASET
            Catch ex As Exception
                ' Connection and procedure errors go out through the same CreaDataSetError call,
                ' with the same "0" as validation failures. A caller can tell the two apart only
                ' by the message text.
                str_mensaje = ex.Message
                ' str_mensaje is not declared in this method. The last exception text therefore
                ' stays in it after the call returns, until something else assigns it.
                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        Else 'Recibio mensaje de error por validaciones
            ' Validation messages arrive already joined into one text, one entry per failed rule.
            Return FG_Validaciones.CreaDataSetError("0", Mensaje_Error)
        End If
    End Function

    ''' <summary>
    ''' Updates a holder through SP_SET_UPDATE_TBL_TITULAR. The field rules and limits are the same
    ''' as for the lookup, and the registering user is passed on to the procedure.
    ''' </summary>
    Public Function F_SET_UPDATE_TBL_TITULAR(ByVal pID_TITULAR As String, ByVal pCLAVE_TITULAR As String, ByVal pID_TIPO_NOMINA As String, ByVal pTIT_TIPO_NOMINA As String, ByVal pTIT_DEPTO As String, ByVal pTIT_PUESTO As String, ByVal pTIT_NOMBRE As String, ByVal pTIT_APELLIDO_PATERNO As String, ByVal pTIT_APELLIDO_MATERNO As String, ByVal pTIT_TELEFONO As String, ByVal pTIT_MAIL As String, ByVal pTIT_TIPO_ORIGEN As String, ByVal pID_TITULAR_TRANSFERIR As String, ByVal pIP_USUARIOREGISTRO As String, ByVal pIP_STATUS As String, ByVal str_NombreDataBase As String) As DataSet
        Dim DATASET As New DataSet
        ' Unlike the lookup, every value placed in the update text, the registering user included,
        ' is checked by the validator first. No extra field reaches the procedure unchecked here.
        Dim Mensaje_Error As String = Validar_Datos_Update_TBL_TITULAR(pID_TITULAR, pCLAVE_TITULAR, pID_TIPO_NOMINA, pTIT_TIPO_NOMINA, pTIT_DEPTO, pTIT_PUESTO, pTIT_NOMBRE, pTIT_APELLIDO_PATERNO, pTIT_APELLIDO_MATERNO, pTIT_TELEFONO, pTIT_MAIL, pTIT_TIPO_ORIGEN, pID_TITULAR_TRANSFERIR, pIP_USUARIOREGISTRO, pIP_STATUS)
        ' A field given as "T" passes validation untouched, so the procedure receives the text 'T'
        ' in that position of the update.
        If Mensaje_Error = "" Then
            Try
                ' The procedure takes positional values, so this order must match its parameters.
                ' Here pIP_USUARIOREGISTRO comes between pID_TITULAR_TRANSFERIR and pIP_STATUS,
                ' and nothing follows pIP_STATUS.
                str_cadenaSQL = "SP_SET_UPDATE_TBL_TITULAR '" & SQL_Texto(pID_TITULAR) & "', '" & _
                                                            SQL_Texto(pCLAVE_TITULAR) & "', '" & _
                                                            SQL_Texto(pID_TIPO_NOMINA) & "', '" & _
                                                            SQL_Texto(pTIT_TIPO_NOMINA) & "', '" & _
                                                            SQL_Texto(pTIT_DEPTO) & "', '" & _
                                                            SQL_Texto(pTIT_PUESTO) & "', '" & _
                                                            SQL_Texto(pTIT_NOMBRE) & "', '" & _
                                                            SQL_Texto(pTIT_APELLIDO_PATERNO) & "', '" & _
                                                            SQL_Texto(pTIT_APELLIDO_MATERNO) & "', '" & _
                                                            SQL_Texto(pTIT_TELEFONO) & "', '" & _
                                                            SQL_Texto(pTIT_MAIL) & "', '" & _
                                                            SQL_Texto(pTIT_TIPO_ORIGEN) & "', '" & _
                                                            SQL_Texto(pID_TITULAR_TRANSFERIR) & "', '" & _
                                                            SQL_Texto(pIP_USUARIOREGISTRO) & "', '" & _
                                                            SQL_Texto(pIP_STATUS) & "'"

                ' The update goes through EjecutaQuerySQL rather than TraeDataSetSQL. Whatever
                ' dataset it returns is passed back unchanged.
                DATASET = EjecutaQuerySQL(str_cadenaSQL, str_NombreDataBase)
                Return DATASET
            Catch ex As Exception
                str_mensaje = ex.Message
                ' A failed update and a rejected input both come back through CreaDataSetError
                ' with "0". Only the message text differs between them.
                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        Else 'Recibio mensaje de error por validaciones
            ' No statement is built on this branch, so an update with even one failing field sends
            ' nothing to the database.
            Return FG_Validaciones.CreaDataSetError("0", Mensaje_Error)
        End If
    End Function

    ''' <summary>
    ''' Changes only the status of one holder. The holder ID, the user and the status are the only
    ''' values checked and sent.
    ''' </summary>
    Public Function F_SET_UPDATE_STS_TBL_TITULAR(ByVal pID_TITULAR As String, ByVal pIP_USUARIOREGISTRO As String, ByVal pIP_STATUS As String, ByVal str_NombreDataBase As String) As DataSet
        Dim DATASET As New DataSet
        ' Only three values are validated for a status change. The name, payroll, phone and mail
        ' rules of the full update do not apply on this path.
        Dim Mensaje_Error As String = Validar_Datos_Update_Sts_TBL_TITULAR(pID_TITULAR, pIP_USUARIOREGISTRO, pIP_STATUS)
        If Mensaje_Error = "" Then
            ' As in the other public methods, the Try covers only the database part. Each
            ' validator catches its own exceptions and returns their text, so validation itself
            ' does not throw out to this method.
            Try
                ' Three positional values, in the order the procedure expects: holder ID, user,
                ' status.
                str_cadenaSQL = "SP_SET_UPDATE_TBL_TITULAR_STS '" & SQL_Texto(pID_TITULAR) & "', '" & _
                                                            SQL_Texto(pIP_USUARIOREGISTRO) & "', '" & _
                                                            SQL_Texto(pIP_STATUS) & "' "

                ' Example: holder 15, user ADMIN and status 2 produce the text
                ' SP_SET_UPDATE_TBL_TITULAR '15', 'ADMIN', '2' with a trailing space. That text is
                ' then run through EjecutaQuerySQL.
                DATASET = EjecutaQuerySQL(str_cadenaSQL, str_NombreDataBase)
                Return DATASET
            Catch ex As Exception
                str_mensaje = ex.Message
                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        Else 'Recibio mensaje de error por validaciones
            ' A rejected status change leaves the holder untouched, because the procedure text is
            ' never built on this branch.
            Return FG_Validaciones.CreaDataSetError("0", Mensaje_Error)
        End If
    End Function

    ''' <summary>
    ''' Doubles every single quote so the value stays inside the single-quoted literal it is placed
    ''' in. For example, a'b is sent as 'a''b'. No other character is changed.
    ''' </summary>
    Private Function SQL_Texto(ByVal pValor As String) As String
        ' Replace works on the whole string in one pass, so every quote is doubled however many
        ' there are. Doubling keeps the value inside the literal only because each call site wraps
        ' the result in single quotes. A Nothing input joins the command text as an empty string,
        ' since & treats Nothing as "".
        Return Replace(pValor, "'", "''")
    End Function

    ''' <summary>
    ''' Collects every failed rule instead of stopping at the first, so one bad field can add
    ''' several messages. Each message ends in an HTML &lt;br&gt; so the joined text shows one
    ''' message per line. Returns "" when all fields pass.
    ''' </summary>
    Private Function Validar_Datos_Get_TBL_TITULAR(ByVal pID_TITULAR As String, ByVal pCLAVE_TITULAR As String, ByVal pID_TIPO_NOMINA As String, ByVal pTIT_TIPO_NOMINA As String, ByVal pTIT_DEPTO As String, ByVal pTIT_PUESTO As String, ByVal pTIT_NOMBRE As String, ByVal pTIT_APELLIDO_PATERNO As String, ByVal pTIT_APELLIDO_MATERNO As String, ByVal pTIT_TELEFONO As String, ByVal pTIT_MAIL As String, ByVal pTIT_TIPO_ORIGEN As String, ByVal pID_TITULAR_TRANSFERIR As String, ByVal pIP_STATUS As String) As String
        ' Respuesta starts empty and only ever grows by appending. A field that passes all its
        ' checks adds nothing, so input where every field passes returns exactly "".
        Dim Respuesta As String = ""

        ' One Try wraps every check. An exception in any field ends all checking, and the fields
        ' after it are never examined.
        Try


            ' The exact text "T" turns off every check for a field. Numeric fields need this outer
            ' guard, because "T" would otherwise fail IsNumeric.
            If pID_TITULAR <> "T" Then
                ' Only "" and a single space count as blank here, so a value of two spaces is not
                ' caught by this check. In Visual Basic a null string compares equal to "", so a
                ' null argument also gets this message.
                If pID_TITULAR = "" Or pID_TITULAR = " " Then
                    ' Each message names the parameter and ends with a space and <br>. The caller
                    ' receives them joined in the order the checks run, holder ID first and status
                    ' last.
                    Respuesta = Respuesta + "El campo: pID_TITULAR, no acepta valor blanco o espacio. <br>"
                End If
            End If
            ' Trace for "12": it is not blank, it is numeric, it is not the text "0", Val gives 12
            ' which is not negative, and it holds no dot. No message is added for this field.
            If pID_TITULAR <> "T" Then
                ' IsNumeric also accepts signed and decimal forms such as "-12" or "1.5", which is
                ' why the sign and decimal checks follow. "" fails IsNumeric as well, so an empty
                ' value gets both the blank and the non-numeric message.
                If IsNumeric(pID_TITULAR) = False Then
                    Respuesta = Respuesta + "El campo: pID_TITULAR, solo se aceptan valores númericos. <br>"
                End If
            End If
            ' Trace for "-1.5": it passes IsNumeric and is not "0". Val gives -1.5, so the
            ' negative message is added, and the dot at index 2 adds the decimal message, two
            ' messages in all.
            If pID_TITULAR <> "T" Then
                ' This compares text, not value, so only "0" itself is caught. "0.0" is rejected
                ' later by the decimal check, but "00" passes every numeric check in this block.
                If pID_TITULAR = "0" Then
                    Respuesta = Respuesta + "El campo: pID_TITULAR, no acepta valor CERO (0). <br>"
                End If
            End If
            If pID_TITULAR <> "T" Then
                ' Val reads the leading number, so "-5" gives -5 and is rejected. A non-numeric
                ' value gives 0 and adds no message here.
                If Val(pID_TITULAR) < 0 Then
                    Respuesta = Respuesta + "El campo: pID_TITULAR, no se aceptan valores negativos. <br>"
                End If
            End If
            If pID_TITULAR <> "T" Then
                ' Only a dot after the first character counts: "1.5" is rejected, while ".5" has
                ' its dot at index 0 and is not caught by this check. On a null argument IndexOf
                ' throws, and the catch at the end replaces every message gathered so far with the
                ' exception text.
                If pID_TITULAR.IndexOf(".", 0) > 0 Then
                    Respuesta = Respuesta + "El campo: pID_TITULAR, no se aceptan valores decimales. <br>"
                End If
            End If
            ' The holder key gets the same five numeric checks as the holder ID. For "007" all of
            ' them pass, since only the exact text "0" is the zero case and the value holds no
            ' dot.
            If pCLAVE_TITULAR <> "T" Then
                If pCLAVE_TITULAR = "" Or pCLAVE_TITULAR = " " Then
                    Respuesta = Respuesta + "El campo: pCLAVE_TITULAR, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pCLAVE_TITULAR <> "T" Then
                If IsNumeric(pCLAVE_TITULAR) = False Then
                    Respuesta = Respuesta + "El campo: pCLAVE_TITULAR, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pCLAVE_TITULAR <> "T" Then
                If pCLAVE_TITULAR = "0" Then
                    Respuesta = Respuesta + "El campo: pCLAVE_TITULAR, no acepta valor CERO (0). <br>"
                End If
            End If
            If pCLAVE_TITULAR <> "T" Then
                If Val(pCLAVE_TITULAR) < 0 Then
                    Respuesta = Respuesta + "El campo: pCLAVE_TITULAR, no se aceptan valores negativos. <br>"
                End If
            End If
            ' The dot test runs even after IsNumeric has failed. "a.b" therefore collects both the
            ' non-numeric and the decimal message, while Val("a.b") gives 0 and adds no negative
            ' message.
            If pCLAVE_TITULAR <> "T" Then
                If pCLAVE_TITULAR.IndexOf(".", 0) > 0 Then
                    Respuesta = Respuesta + "El campo: pCLAVE_TITULAR, no se aceptan valores decimales. <br>"
                End If
            End If
            ' The payroll type ID follows the same numeric pattern. "+3" passes IsNumeric, is not
            ' "0", gets 3 from Val and holds no dot, so it is accepted and sent as '+3'.
            If pID_TIPO_NOMINA <> "T" Then
                If pID_TIPO_NOMINA = "" Or pID_TIPO_NOMINA = " " Then
                    Respuesta = Respuesta + "El campo: pID_TIPO_NOMINA, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pID_TIPO_NOMINA <> "T" Then
                If IsNumeric(pID_TIPO_NOMINA) = False Then
                    Respuesta = Respuesta + "El campo: pID_TIPO_NOMINA, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pID_TIPO_NOMINA <> "T" Then
                If pID_TIPO_NOMINA = "0" Then
                    Respuesta = Respuesta + "El campo: pID_TIPO_NOMINA, no acepta valor CERO (0). <br>"
                End If
            End If
            If pID_TIPO_NOMINA <> "T" Then
                If Val(pID_TIPO_NOMINA) < 0 Then
                    Respuesta = Respuesta + "El campo: pID_TIPO_NOMINA, no se aceptan valores negativos. <br>"
                End If
            End If
            If pID_TIPO_NOMINA <> "T" Then
                If pID_TIPO_NOMINA.IndexOf(".", 0) > 0 Then
                    Respuesta = Respuesta + "El campo: pID_TIPO_NOMINA, no se aceptan valores decimales. <br>"
                End If
            End If
            ' From here up to the phone, the fields use the text pattern: blank check, not wholly
            ' numeric, not "0", and a length cap. There is no sign or decimal check for them.
            If pTIT_TIPO_NOMINA <> "T" Then
                If pTIT_TIPO_NOMINA = "" Or pTIT_TIPO_NOMINA = " " Then
                    Respuesta = Respuesta + "El campo: pTIT_TIPO_NOMINA, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pTIT_TIPO_NOMINA <> "T" Then
                ' Text fields get the opposite rule: a value that is wholly numeric, such as
                ' "123", is rejected.
                If IsNumeric(pTIT_TIPO_NOMINA) = True Then
                    Respuesta = Respuesta + "El campo: pTIT_TIPO_NOMINA, solo se aceptan valores texto. <br>"
                End If
            End If
            If pTIT_TIPO_NOMINA <> "T" Then
                ' "0" has already failed the text-only check above, so a "0" in a text field
                ' produces two messages.
                If pTIT_TIPO_NOMINA = "0" Then
                    Respuesta = Respuesta + "El campo: pTIT_TIPO_NOMINA, no acepta valor CERO (0). <br>"
                End If
            End If
            If pTIT_TIPO_NOMINA <> "T" Then
                ' Limits in this validator are 50 characters for payroll type, department,
                ' position and both surnames and the first name, 10 for phone, 80 for mail and 5
                ' for origin type. Length counts characters, spaces included.
                If pTIT_TIPO_NOMINA.Length > 50 Then
                    Respuesta = Respuesta + "El campo: pTIT_TIPO_NOMINA, supera la longitud permitida. Longitud Permitida: 50.<br>"
                End If
            End If
            ' A department such as "Area 5" passes, because mixed text fails IsNumeric. "500" on
            ' its own is rejected as numeric.
            If pTIT_DEPTO <> "T" Then
                If pTIT_DEPTO = "" Or pTIT_DEPTO = " " Then
                    Respuesta = Respuesta + "El campo: pTIT_DEPTO, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pTIT_DEPTO <> "T" Then
                If IsNumeric(pTIT_DEPTO) = True Then
                    Respuesta = Respuesta + "El campo: pTIT_DEPTO, solo se aceptan valores texto. <br>"
                End If
            End If
            If pTIT_DEPTO <> "T" Then
                If pTIT_DEPTO = "0" Then
                    Respuesta = Respuesta + "El campo: pTIT_DEPTO, no acepta valor CERO (0). <br>"
                End If
            End If
            ' The test is greater-than, so a department of exactly 50 characters passes and 51
            ' characters add the length message.
            If pTIT_DEPTO <> "T" Then
                If pTIT_DEPTO.Length > 50 Then
                    Respuesta = Respuesta + "El campo: pTIT_DEPTO, supera la longitud permitida. Longitud Permitida: 50.<br>"
                End If
            End If
            ' A position such as "Jefe 2" passes every check. "2" on its own is rejected by the
            ' text-only rule.
            If pTIT_PUESTO <> "T" Then
                If pTIT_PUESTO = "" Or pTIT_PUESTO = " " Then
                    Respuesta = Respuesta + "El campo: pTIT_PUESTO, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pTIT_PUESTO <> "T" Then
                If IsNumeric(pTIT_PUESTO) = True Then
                    Respuesta = Respuesta + "El campo: pTIT_PUESTO, solo se aceptan valores texto. <br>"
                End If
            End If
            If pTIT_PUESTO <> "T" Then
                If pTIT_PUESTO = "0" Then
                    Respuesta = Respuesta + "El campo: pTIT_PUESTO, no acepta valor CERO (0). <br>"
                End If
            End If
            If pTIT_PUESTO <> "T" Then
                If pTIT_PUESTO.Length > 50 Then
                    Respuesta = Respuesta + "El campo: pTIT_PUESTO, supera la longitud permitida. Longitud Permitida: 50.<br>"
                End If
            End If
            ' Two spaces are not caught by the blank test and do not parse as a number. A name of
            ' two spaces therefore passes all four checks and is sent as typed.
            If pTIT_NOMBRE <> "T" Then
                If pTIT_NOMBRE = "" Or pTIT_NOMBRE = " " Then
                    Respuesta = Respuesta + "El campo: pTIT_NOMBRE, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pTIT_NOMBRE <> "T" Then
                If IsNumeric(pTIT_NOMBRE) = True Then
                    Respuesta = Respuesta + "El campo: pTIT_NOMBRE, solo se aceptan valores texto. <br>"
                End If
            End If
            If pTIT_NOMBRE <> "T" Then
                If pTIT_NOMBRE = "0" Then
                    Respuesta = Respuesta + "El campo: pTIT_NOMBRE, no acepta valor CERO (0). <br>"
                End If
            End If
            If pTIT_NOMBRE <> "T" Then
                If pTIT_NOMBRE.Length > 50 Then
                    Respuesta = Respuesta + "El campo: pTIT_NOMBRE, supera la longitud permitida. Longitud Permitida: 50.<br>"
                End If
            End If
            ' A surname with an apostrophe passes these checks unchanged. The quote is doubled
            ' only later, when SQL_Texto builds the command text.
            If pTIT_APELLIDO_PATERNO <> "T" Then
                If pTIT_APELLIDO_PATERNO = "" Or pTIT_APELLIDO_PATERNO = " " Then
                    Respuesta = Respuesta + "El campo: pTIT_APELLIDO_PATERNO, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pTIT_APELLIDO_PATERNO <> "T" Then
                If IsNumeric(pTIT_APELLIDO_PATERNO) = True Then
                    Respuesta = Respuesta + "El campo: pTIT_APELLIDO_PATERNO, solo se aceptan valores texto. <br>"
                End If
            End If
            If pTIT_APELLIDO_PATERNO <> "T" Then
                If pTIT_APELLIDO_PATERNO = "0" Then
                    Respuesta = Respuesta + "El campo: pTIT_APELLIDO_PATERNO, no acepta valor CERO (0). <br>"
                End If
            End If
            If pTIT_APELLIDO_PATERNO <> "T" Then
                If pTIT_APELLIDO_PATERNO.Length > 50 Then
                    Respuesta = Respuesta + "El campo: pTIT_APELLIDO_PATERNO, supera la longitud permitida. Longitud Permitida: 50.<br>"
                End If
            End If
            ' There is no exemption for an empty maternal surname. For "" only the blank message
            ' is added, because IsNumeric("") is false, the text is not "0" and its length is 0. A
            ' caller with no value must send "T" or a non-blank text.
            If pTIT_APELLIDO_MATERNO <> "T" Then
                If pTIT_APELLIDO_MATERNO = "" Or pTIT_APELLIDO_MATERNO = " " Then
                    Respuesta = Respuesta + "El campo: pTIT_APELLIDO_MATERNO, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pTIT_APELLIDO_MATERNO <> "T" Then
                If IsNumeric(pTIT_APELLIDO_MATERNO) = True Then
                    Respuesta = Respuesta + "El campo: pTIT_APELLIDO_MATERNO, solo se aceptan valores texto. <br>"
                End If
            End If
            If pTIT_APELLIDO_MATERNO <> "T" Then
                If pTIT_APELLIDO_MATERNO = "0" Then
                    Respuesta = Respuesta + "El campo: pTIT_APELLIDO_MATERNO, no acepta valor CERO (0). <br>"
                End If
            End If
            If pTIT_APELLIDO_MATERNO <> "T" Then
                If pTIT_APELLIDO_MATERNO.Length > 50 Then
                    Respuesta = Respuesta + "El campo: pTIT_APELLIDO_MATERNO, supera la longitud permitida. Longitud Permitida: 50.<br>"
                End If
            End If
            ' The phone returns to the numeric rule but keeps a length cap and has no sign or
            ' decimal check. Values such as "-12345" or "12.5" pass here.
            If pTIT_TELEFONO <> "T" Then
                If pTIT_TELEFONO = "" Or pTIT_TELEFONO = " " Then
                    Respuesta = Respuesta + "El campo: pTIT_TELEFONO, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pTIT_TELEFONO <> "T" Then
                ' As on insert, the phone must be numeric, so "5512345678" passes and "55-1234" is
                ' rejected.
                If IsNumeric(pTIT_TELEFONO) = False Then
                    Respuesta = Respuesta + "El campo: pTIT_TELEFONO, solo se aceptan valores númericos. <br>"
                End If
            End If
            ' Only the exact text "0" is caught. "00" or "0000000000" pass, being numeric, not
            ' equal to "0" and within 10 characters.
            If pTIT_TELEFONO <> "T" Then
                If pTIT_TELEFONO = "0" Then
                    Respuesta = Respuesta + "El campo: pTIT_TELEFONO, no acepta valor CERO (0). <br>"
                End If
            End If
            If pTIT_TELEFONO <> "T" Then
                ' The 10-character limit counts every character, so separators such as dashes
                ' count toward it.
                If pTIT_TELEFONO.Length > 10 Then
                    Respuesta = Respuesta + "El campo: pTIT_TELEFONO, supera la longitud permitida. Longitud Permitida: 10.<br>"
                End If
            End If
            If pTIT_MAIL <> "T" Then
                If pTIT_MAIL = "" Or pTIT_MAIL = " " Then
                    Respuesta = Respuesta + "El campo: pTIT_MAIL, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pTIT_MAIL <> "T" Then
                If IsNumeric(pTIT_MAIL) = True Then
                    Respuesta = Respuesta + "El campo: pTIT_MAIL, solo se aceptan valores texto. <br>"
                End If
            End If
            If pTIT_MAIL <> "T" Then
                If pTIT_MAIL = "0" Then
                    Respuesta = Respuesta + "El campo: pTIT_MAIL, no acepta valor CERO (0). <br>"
                End If
            End If
            If pTIT_MAIL <> "T" Then
                ' The mail rule checks blank, zero, not-wholly-numeric and length only. Its format
                ' is not checked.
                If pTIT_MAIL.Length > 80 Then
                    Respuesta = Respuesta + "El campo: pTIT_MAIL, supera la longitud permitida. Longitud Permitida: 80.<br>"
                End If
            End If
            ' Example for the 5-character cap: "ABCDE" passes, "ABCDEF" adds the length message,
            ' and "12" is rejected as numeric.
            If pTIT_TIPO_ORIGEN <> "T" Then
                If pTIT_TIPO_ORIGEN = "" Or pTIT_TIPO_ORIGEN = " " Then
                    Respuesta = Respuesta + "El campo: pTIT_TIPO_ORIGEN, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pTIT_TIPO_ORIGEN <> "T" Then
                If IsNumeric(pTIT_TIPO_ORIGEN) = True Then
                    Respuesta = Respuesta + "El campo: pTIT_TIPO_ORIGEN, solo se aceptan valores texto. <br>"
                End If
            End If
            If pTIT_TIPO_ORIGEN <> "T" Then
                If pTIT_TIPO_ORIGEN = "0" Then
                    Respuesta = Respuesta + "El campo: pTIT_TIPO_ORIGEN, no acepta valor CERO (0). <br>"
                End If
            End If
            If pTIT_TIPO_ORIGEN <> "T" Then
                ' Origin type is limited to 5 characters and must not be wholly numeric.
                If pTIT_TIPO_ORIGEN.Length > 5 Then
                    Respuesta = Respuesta + "El campo: pTIT_TIPO_ORIGEN, supera la longitud permitida. Longitud Permitida: 5.<br>"
                End If
            End If
            ' The transfer ID goes through all five numeric checks here, while on insert only
            ' blank, numeric, zero and length apply. A caller with no transfer holder must send
            ' "T" or a positive whole number for the lookup to run.
            If pID_TITULAR_TRANSFERIR <> "T" Then
                If pID_TITULAR_TRANSFERIR = "" Or pID_TITULAR_TRANSFERIR = " " Then
                    Respuesta = Respuesta + "El campo: pID_TITULAR_TRANSFERIR, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pID_TITULAR_TRANSFERIR <> "T" Then
                If IsNumeric(pID_TITULAR_TRANSFERIR) = False Then
                    Respuesta = Respuesta + "El campo: pID_TITULAR_TRANSFERIR, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pID_TITULAR_TRANSFERIR <> "T" Then
                If pID_TITULAR_TRANSFERIR = "0" Then
                    Respuesta = Respuesta + "El campo: pID_TITULAR_TRANSFERIR, no acepta valor CERO (0). <br>"
                End If
            End If
            If pID_TITULAR_TRANSFERIR <> "T" Then
                If Val(pID_TITULAR_TRANSFERIR) < 0 Then
                    Respuesta = Respuesta + "El campo: pID_TITULAR_TRANSFERIR, no se aceptan valores negativos. <br>"
                End If
            End If
            If pID_TITULAR_TRANSFERIR <> "T" Then
                If pID_TITULAR_TRANSFERIR.IndexOf(".", 0) > 0 Then
                    Respuesta = Respuesta + "El campo: pID_TITULAR_TRANSFERIR, no se aceptan valores decimales. <br>"
                End If
            End If
            ' A status of "1" passes all five checks, while "0" and "-1" are each rejected with
            ' one message. "T" lets the field through unchecked.
            If pIP_STATUS <> "T" Then
                If pIP_STATUS = "" Or pIP_STATUS = " " Then
                    Respuesta = Respuesta + "El campo: pIP_STATUS, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pIP_STATUS <> "T" Then
                If IsNumeric(pIP_STATUS) = False Then
                    Respuesta = Respuesta + "El campo: pIP_STATUS, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pIP_STATUS <> "T" Then
                If pIP_STATUS = "0" Then
                    Respuesta = Respuesta + "El campo: pIP_STATUS, no acepta valor CERO (0). <br>"
                End If
            End If
            If pIP_STATUS <> "T" Then
                If Val(pIP_STATUS) < 0 Then
                    Respuesta = Respuesta + "El campo: pIP_STATUS, no se aceptan valores negativos. <br>"
                End If
            End If
            If pIP_STATUS <> "T" Then
                If pIP_STATUS.IndexOf(".", 0) > 0 Then
                    Respuesta = Respuesta + "El campo: pIP_STATUS, no se aceptan valores decimales. <br>"
                End If
            End If
            ' "" here is the only signal of success the caller checks for.
            Return Respuesta
        Catch ex As Exception
            ' Any exception, such as a null argument reaching IndexOf or Length, discards the
            ' messages gathered so far. Only the exception text is returned, which the caller
            ' still treats as a failure.
            Respuesta = ex.Message
            ' The exception text has no trailing <br>. A caller showing the result as HTML sees it
            ' as one line, unlike the rule messages.
            Return Respuesta
        End Try
    End Function

    ''' <summary>
    ''' Applies the same rules and limits as Validar_Datos_Get_TBL_TITULAR to the update fields,
    ''' including the "T" bypass, the numeric phone and the 50/10/80/5 lengths, and the registering
    ''' user's rules of the status update.
    ''' </summary>
    Private Function Validar_Datos_Update_TBL_TITULAR(ByVal pID_TITULAR As String, ByVal pCLAVE_TITULAR As String, ByVal pID_TIPO_NOMINA As String, ByVal pTIT_TIPO_NOMINA As String, ByVal pTIT_DEPTO As String, ByVal pTIT_PUESTO As String, ByVal pTIT_NOMBRE As String, ByVal pTIT_APELLIDO_PATERNO As String, ByVal pTIT_APELLIDO_MATERNO As String, ByVal pTIT_TELEFONO As String, ByVal pTIT_MAIL As String, ByVal pTIT_TIPO_ORIGEN As String, ByVal pID_TITULAR_TRANSFERIR As String, ByVal pIP_USUARIOREGISTRO As String, ByVal pIP_STATUS As String) As String
        ' The checks repeat the lookup validator's field for field. Only pIP_USUARIOREGISTRO is
        ' added, between the transfer ID and the status, with the text rule and a 30-character
        ' cap.
        Dim Respuesta As String = ""

        ' As in the lookup, one Try covers every field. A Nothing holder ID reaches IndexOf and
        ' throws, so none of the later fields is checked.
        Try


            ' As in the lookup, "T" skips every check for the field and is passed through as the
            ' literal text.
            If pID_TITULAR <> "T" Then
                ' Trace for "7.0": numeric, not "0", Val gives 7, which is not negative, and the
                ' dot at index 1 adds the decimal message. One message in all.
                If pID_TITULAR = "" Or pID_TITULAR = " " Then
                    Respuesta = Respuesta + "El campo: pID_TITULAR, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pID_TITULAR <> "T" Then
                If IsNumeric(pID_TITULAR) = False Then
                    Respuesta = Respuesta + "El campo: pID_TITULAR, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pID_TITULAR <> "T" Then
                If pID_TITULAR = "0" Then
                    Respuesta = Respuesta + "El campo: pID_TITULAR, no acepta valor CERO (0). <br>"
                End If
            End If
            If pID_TITULAR <> "T" Then
                If Val(pID_TITULAR) < 0 Then
                    Respuesta = Respuesta + "El campo: pID_TITULAR, no se aceptan valores negativos. <br>"
                End If
            End If
            If pID_TITULAR <> "T" Then
                If pID_TITULAR.IndexOf(".", 0) > 0 Then
                    Respuesta = Respuesta + "El campo: pID_TITULAR, no se aceptan valores decimales. <br>"
                End If
            End If
            ' All messages for one field start with the same field name. A caller splitting the
            ' text on <br> can group the messages per field by that name.
            If pCLAVE_TITULAR <> "T" Then
                If pCLAVE_TITULAR = "" Or pCLAVE_TITULAR = " " Then
                    Respuesta = Respuesta + "El campo: pCLAVE_TITULAR, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pCLAVE_TITULAR <> "T" Then
                If IsNumeric(pCLAVE_TITULAR) = False Then
                    Respuesta = Respuesta + "El campo: pCLAVE_TITULAR, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pCLAVE_TITULAR <> "T" Then
                If pCLAVE_TITULAR = "0" Then
                    Respuesta = Respuesta + "El campo: pCLAVE_TITULAR, no acepta valor CERO (0). <br>"
                End If
            End If
            If pCLAVE_TITULAR <> "T" Then
                If Val(pCLAVE_TITULAR) < 0 Then
                    Respuesta = Respuesta + "El campo: pCLAVE_TITULAR, no se aceptan valores negativos. <br>"
                End If
            End If
            If pCLAVE_TITULAR <> "T" Then
                If pCLAVE_TITULAR.IndexOf(".", 0) > 0 Then
                    Respuesta = Respuesta + "El campo: pCLAVE_TITULAR, no se aceptan valores decimales. <br>"
                End If
            End If
            ' Messages for a field appear in check order: blank, numeric, zero, negative, decimal.
            ' An empty payroll type ID produces the first two, in that order.
            If pID_TIPO_NOMINA <> "T" Then
                If pID_TIPO_NOMINA = "" Or pID_TIPO_NOMINA = " " Then
                    Respuesta = Respuesta + "El campo: pID_TIPO_NOMINA, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pID_TIPO_NOMINA <> "T" Then
                If IsNumeric(pID_TIPO_NOMINA) = False Then
                    Respuesta = Respuesta + "El campo: pID_TIPO_NOMINA, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pID_TIPO_NOMINA <> "T" Then
                If pID_TIPO_NOMINA = "0" Then
                    Respuesta = Respuesta + "El campo: pID_TIPO_NOMINA, no acepta valor CERO (0). <br>"
                End If
            End If
            If pID_TIPO_NOMINA <> "T" Then
                If Val(pID_TIPO_NOMINA) < 0 Then
                    Respuesta = Respuesta + "El campo: pID_TIPO_NOMINA, no se aceptan valores negativos. <br>"
                End If
            End If
            If pID_TIPO_NOMINA <> "T" Then
                If pID_TIPO_NOMINA.IndexOf(".", 0) > 0 Then
                    Respuesta = Respuesta + "El campo: pID_TIPO_NOMINA, no se aceptan valores decimales. <br>"
                End If
            End If
            ' Text checks start here. For "Quincenal" none fire, since it is non-blank, not
            ' numeric, not "0" and 9 characters long.
            If pTIT_TIPO_NOMINA <> "T" Then
                If pTIT_TIPO_NOMINA = "" Or pTIT_TIPO_NOMINA = " " Then
                    Respuesta = Respuesta + "El campo: pTIT_TIPO_NOMINA, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pTIT_TIPO_NOMINA <> "T" Then
                If IsNumeric(pTIT_TIPO_NOMINA) = True Then
                    Respuesta = Respuesta + "El campo: pTIT_TIPO_NOMINA, solo se aceptan valores texto. <br>"
                End If
            End If
            If pTIT_TIPO_NOMINA <> "T" Then
                If pTIT_TIPO_NOMINA = "0" Then
                    Respuesta = Respuesta + "El campo: pTIT_TIPO_NOMINA, no acepta valor CERO (0). <br>"
                End If
            End If
            If pTIT_TIPO_NOMINA <> "T" Then
                If pTIT_TIPO_NOMINA.Length > 50 Then
                    Respuesta = Respuesta + "El campo: pTIT_TIPO_NOMINA, supera la longitud permitida. Longitud Permitida: 50.<br>"
                End If
            End If
            ' For a department of 60 characters, only the length message is added, since the other
            ' three checks pass.
            If pTIT_DEPTO <> "T" Then
                If pTIT_DEPTO = "" Or pTIT_DEPTO = " " Then
                    Respuesta = Respuesta + "El campo: pTIT_DEPTO, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pTIT_DEPTO <> "T" Then
                If IsNumeric(pTIT_DEPTO) = True Then
                    Respuesta = Respuesta + "El campo: pTIT_DEPTO, solo se aceptan valores texto. <br>"
                End If
            End If
            If pTIT_DEPTO <> "T" Then
                If pTIT_DEPTO = "0" Then
                    Respuesta = Respuesta + "El campo: pTIT_DEPTO, no acepta valor CERO (0). <br>"
                End If
            End If
            If pTIT_DEPTO <> "T" Then
                If pTIT_DEPTO.Length > 50 Then
                    Respuesta = Respuesta + "El campo: pTIT_DEPTO, supera la longitud permitida. Longitud Permitida: 50.<br>"
                End If
            End If
            ' An apostrophe in the position passes every check here. SQL_Texto doubles it when the
            ' update text is built.
            If pTIT_PUESTO <> "T" Then
                If pTIT_PUESTO = "" Or pTIT_PUESTO = " " Then
                    Respuesta = Respuesta + "El campo: pTIT_PUESTO, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pTIT_PUESTO <> "T" Then
                If IsNumeric(pTIT_PUESTO) = True Then
                    Respuesta = Respuesta + "El campo: pTIT_PUESTO, solo se aceptan valores texto. <br>"
                End If
            End If
            If pTIT_PUESTO <> "T" Then
                If pTIT_PUESTO = "0" Then
                    Respuesta = Respuesta + "El campo: pTIT_PUESTO, no acepta valor CERO (0). <br>"
                End If
            End If
            If pTIT_PUESTO <> "T" Then
                If pTIT_PUESTO.Length > 50 Then
                    Respuesta = Respuesta + "El campo: pTIT_PUESTO, supera la longitud permitida. Longitud Permitida: 50.<br>"
                End If
            End If
            ' Leading or trailing spaces are neither trimmed nor rejected. " Ana" passes and is
            ' sent with its space.
            If pTIT_NOMBRE <> "T" Then
                If pTIT_NOMBRE = "" Or pTIT_NOMBRE = " " Then
                    Respuesta = Respuesta + "El campo: pTIT_NOMBRE, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pTIT_NOMBRE <> "T" Then
                If IsNumeric(pTIT_NOMBRE) = True Then
                    Respuesta = Respuesta + "El campo: pTIT_NOMBRE, solo se aceptan valores texto. <br>"
                End If
            End If
            If pTIT_NOMBRE <> "T" Then
                If pTIT_NOMBRE = "0" Then
                    Respuesta = Respuesta + "El campo: pTIT_NOMBRE, no acepta valor CERO (0). <br>"
                End If
            End If
            If pTIT_NOMBRE <> "T" Then
                If pTIT_NOMBRE.Length > 50 Then
                    Respuesta = Respuesta + "El campo: pTIT_NOMBRE, supera la longitud permitida. Longitud Permitida: 50.<br>"
                End If
            End If
            If pTIT_APELLIDO_PATERNO <> "T" Then
                If pTIT_APELLIDO_PATERNO = "" Or pTIT_APELLIDO_PATERNO = " " Then
                    Respuesta = Respuesta + "El campo: pTIT_APELLIDO_PATERNO, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pTIT_APELLIDO_PATERNO <> "T" Then
                If IsNumeric(pTIT_APELLIDO_PATERNO) = True Then
                    Respuesta = Respuesta + "El campo: pTIT_APELLIDO_PATERNO, solo se aceptan valores texto. <br>"
                End If
            End If
            If pTIT_APELLIDO_PATERNO <> "T" Then
                If pTIT_APELLIDO_PATERNO = "0" Then
                    Respuesta = Respuesta + "El campo: pTIT_APELLIDO_PATERNO, no acepta valor CERO (0). <br>"
                End If
            End If
            If pTIT_APELLIDO_PATERNO <> "T" Then
                If pTIT_APELLIDO_PATERNO.Length > 50 Then
                    Respuesta = Respuesta + "El campo: pTIT_APELLIDO_PATERNO, supera la longitud permitida. Longitud Permitida: 50.<br>"
                End If
            End If
            If pTIT_APELLIDO_MATERNO <> "T" Then
                If pTIT_APELLIDO_MATERNO = "" Or pTIT_APELLIDO_MATERNO = " " Then
                    Respuesta = Respuesta + "El campo: pTIT_APELLIDO_MATERNO, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pTIT_APELLIDO_MATERNO <> "T" Then
                If IsNumeric(pTIT_APELLIDO_MATERNO) = True Then
                    Respuesta = Respuesta + "El campo: pTIT_APELLIDO_MATERNO, solo se aceptan valores texto. <br>"
                End If
            End If
            If pTIT_APELLIDO_MATERNO <> "T" Then
                If pTIT_APELLIDO_MATERNO = "0" Then
                    Respuesta = Respuesta + "El campo: pTIT_APELLIDO_MATERNO, no acepta valor CERO (0). <br>"
                End If
            End If
            If pTIT_APELLIDO_MATERNO <> "T" Then
                If pTIT_APELLIDO_MATERNO.Length > 50 Then
                    Respuesta = Respuesta + "El campo: pTIT_APELLIDO_MATERNO, supera la longitud permitida. Longitud Permitida: 50.<br>"
                End If
            End If
            ' The phone cap stays at 10 characters on update while insert allows 100. An 11-digit
            ' phone accepted by insert is rejected here with the length message.
            If pTIT_TELEFONO <> "T" Then
                If pTIT_TELEFONO = "" Or pTIT_TELEFONO = " " Then
                    Respuesta = Respuesta + "El campo: pTIT_TELEFONO, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pTIT_TELEFONO <> "T" Then
                ' As in the lookup and on insert, the phone must be numeric.
                If IsNumeric(pTIT_TELEFONO) = False Then
                    Respuesta = Respuesta + "El campo: pTIT_TELEFONO, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pTIT_TELEFONO <> "T" Then
                If pTIT_TELEFONO = "0" Then
                    Respuesta = Respuesta + "El campo: pTIT_TELEFONO, no acepta valor CERO (0). <br>"
                End If
            End If
            If pTIT_TELEFONO <> "T" Then
                If pTIT_TELEFONO.Length > 10 Then
                    Respuesta = Respuesta + "El campo: pTIT_TELEFONO, supera la longitud permitida. Longitud Permitida: 10.<br>"
                End If
            End If
            ' A 90-character mail passes the insert validator, with its cap of 100, but is
            ' rejected here, where the cap is 80.
            If pTIT_MAIL <> "T" Then
                If pTIT_MAIL = "" Or pTIT_MAIL = " " Then
                    Respuesta = Respuesta + "El campo: pTIT_MAIL, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pTIT_MAIL <> "T" Then
                If IsNumeric(pTIT_MAIL) = True Then
                    Respuesta = Respuesta + "El campo: pTIT_MAIL, solo se aceptan valores texto. <br>"
                End If
            End If
            If pTIT_MAIL <> "T" Then
                If pTIT_MAIL = "0" Then
                    Respuesta = Respuesta + "El campo: pTIT_MAIL, no acepta valor CERO (0). <br>"
                End If
            End If
            If pTIT_MAIL <> "T" Then
                If pTIT_MAIL.Length > 80 Then
                    Respuesta = Respuesta + "El campo: pTIT_MAIL, supera la longitud permitida. Longitud Permitida: 80.<br>"
                End If
            End If
            ' "ABCDEF" passes the insert validator, which allows 100 characters, but adds the
            ' length message here, where the cap is 5.
            If pTIT_TIPO_ORIGEN <> "T" Then
                If pTIT_TIPO_ORIGEN = "" Or pTIT_TIPO_ORIGEN = " " Then
                    Respuesta = Respuesta + "El campo: pTIT_TIPO_ORIGEN, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pTIT_TIPO_ORIGEN <> "T" Then
                If IsNumeric(pTIT_TIPO_ORIGEN) = True Then
                    Respuesta = Respuesta + "El campo: pTIT_TIPO_ORIGEN, solo se aceptan valores texto. <br>"
                End If
            End If
            If pTIT_TIPO_ORIGEN <> "T" Then
                If pTIT_TIPO_ORIGEN = "0" Then
                    Respuesta = Respuesta + "El campo: pTIT_TIPO_ORIGEN, no acepta valor CERO (0). <br>"
                End If
            End If
            If pTIT_TIPO_ORIGEN <> "T" Then
                If pTIT_TIPO_ORIGEN.Length > 5 Then
                    Respuesta = Respuesta + "El campo: pTIT_TIPO_ORIGEN, supera la longitud permitida. Longitud Permitida: 5.<br>"
                End If
            End If
            ' Unlike insert, the update rejects "-3" and "2.5" for the transfer ID, through the
            ' negative and the decimal checks.
            If pID_TITULAR_TRANSFERIR <> "T" Then
                If pID_TITULAR_TRANSFERIR = "" Or pID_TITULAR_TRANSFERIR = " " Then
                    Respuesta = Respuesta + "El campo: pID_TITULAR_TRANSFERIR, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pID_TITULAR_TRANSFERIR <> "T" Then
                If IsNumeric(pID_TITULAR_TRANSFERIR) = False Then
                    Respuesta = Respuesta + "El campo: pID_TITULAR_TRANSFERIR, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pID_TITULAR_TRANSFERIR <> "T" Then
                If pID_TITULAR_TRANSFERIR = "0" Then
                    Respuesta = Respuesta + "El campo: pID_TITULAR_TRANSFERIR, no acepta valor CERO (0). <br>"
                End If
            End If
            If pID_TITULAR_TRANSFERIR <> "T" Then
                If Val(pID_TITULAR_TRANSFERIR) < 0 Then
                    Respuesta = Respuesta + "El campo: pID_TITULAR_TRANSFERIR, no se aceptan valores negativos. <br>"
                End If
            End If
            If pID_TITULAR_TRANSFERIR <> "T" Then
                If pID_TITULAR_TRANSFERIR.IndexOf(".", 0) > 0 Then
                    Respuesta = Respuesta + "El campo: pID_TITULAR_TRANSFERIR, no se aceptan valores decimales. <br>"
                End If
            End If
            ' The registering user is checked as text. "user01" passes, while "" adds only the
            ' blank message, since it is not numeric, not "0" and has length 0.
            If pIP_USUARIOREGISTRO <> "T" Then
                If pIP_USUARIOREGISTRO = "" Or pIP_USUARIOREGISTRO = " " Then
                    Respuesta = Respuesta + "El campo: pIP_USUARIOREGISTRO, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pIP_USUARIOREGISTRO <> "T" Then
                ' A user value made only of digits, such as "1001", is rejected as non-text.
                If IsNumeric(pIP_USUARIOREGISTRO) = True Then
                    Respuesta = Respuesta + "El campo: pIP_USUARIOREGISTRO, solo se aceptan valores texto. <br>"
                End If
            End If
            If pIP_USUARIOREGISTRO <> "T" Then
                If pIP_USUARIOREGISTRO = "0" Then
                    Respuesta = Respuesta + "El campo: pIP_USUARIOREGISTRO, no acepta valor CERO (0). <br>"
                End If
            End If
            If pIP_USUARIOREGISTRO <> "T" Then
                ' The user limit is 30 characters, shorter than the 100 allowed for the same field
                ' on insert.
                If pIP_USUARIOREGISTRO.Length > 30 Then
                    Respuesta = Respuesta + "El campo: pIP_USUARIOREGISTRO, supera la longitud permitida. Longitud Permitida: 30.<br>"
                End If
            End If
            ' Status "3" passes. "3.5" adds only the decimal message, since Val gives 3.5, which
            ' is not negative.
            If pIP_STATUS <> "T" Then
                If pIP_STATUS = "" Or pIP_STATUS = " " Then
                    Respuesta = Respuesta + "El campo: pIP_STATUS, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pIP_STATUS <> "T" Then
                If IsNumeric(pIP_STATUS) = False Then
                    Respuesta = Respuesta + "El campo: pIP_STATUS, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pIP_STATUS <> "T" Then
                If pIP_STATUS = "0" Then
                    Respuesta = Respuesta + "El campo: pIP_STATUS, no acepta valor CERO (0). <br>"
                End If
            End If
            If pIP_STATUS <> "T" Then
                If Val(pIP_STATUS) < 0 Then
                    Respuesta = Respuesta + "El campo: pIP_STATUS, no se aceptan valores negativos. <br>"
                End If
            End If
            If pIP_STATUS <> "T" Then
                If pIP_STATUS.IndexOf(".", 0) > 0 Then
                    Respuesta = Respuesta + "El campo: pIP_STATUS, no se aceptan valores decimales. <br>"
                End If
            End If
            Return Respuesta
        Catch ex As Exception
            ' An exception replaces the collected messages with its own text, and that text still
            ' blocks the update.
            Respuesta = ex.Message
            ' The returned exception text reaches CreaDataSetError as the message, in the same way
            ' a list of rule messages would.
            Return Respuesta
        End Try
    End Function

    ''' <summary>
    ''' Checks the status-change values. The holder ID and the status must be positive whole
    ''' numbers, and the user must be non-numeric text of at most 30 characters.
    ''' </summary>
    Private Function Validar_Datos_Update_Sts_TBL_TITULAR(ByVal pID_TITULAR As String, ByVal pIP_USUARIOREGISTRO As String, ByVal pIP_STATUS As String) As String
        ' The ID, user and status rules here match those of the full update validator, limits
        ' included. A status change and a full update accept the same values for these three
        ' fields.
        Dim Respuesta As String = ""

        Try


            ' Trace for ID "42", user "admin" and status "1": no check fires and "" comes back,
            ' which lets the status procedure run.
            If pID_TITULAR <> "T" Then
                If pID_TITULAR = "" Or pID_TITULAR = " " Then
                    Respuesta = Respuesta + "El campo: pID_TITULAR, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pID_TITULAR <> "T" Then
                If IsNumeric(pID_TITULAR) = False Then
                    Respuesta = Respuesta + "El campo: pID_TITULAR, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pID_TITULAR <> "T" Then
                If pID_TITULAR = "0" Then
                    Respuesta = Respuesta + "El campo: pID_TITULAR, no acepta valor CERO (0). <br>"
                End If
            End If
            If pID_TITULAR <> "T" Then
                If Val(pID_TITULAR) < 0 Then
                    Respuesta = Respuesta + "El campo: pID_TITULAR, no se aceptan valores negativos. <br>"
                End If
            End If
            If pID_TITULAR <> "T" Then
                If pID_TITULAR.IndexOf(".", 0) > 0 Then
                    Respuesta = Respuesta + "El campo: pID_TITULAR, no se aceptan valores decimales. <br>"
                End If
            End If
            ' A user of "T" skips its four checks and is sent to the procedure as 'T', like any
            ' other bypassed field.
            If pIP_USUARIOREGISTRO <> "T" Then
                If pIP_USUARIOREGISTRO = "" Or pIP_USUARIOREGISTRO = " " Then
                    Respuesta = Respuesta + "El campo: pIP_USUARIOREGISTRO, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pIP_USUARIOREGISTRO <> "T" Then
                ' A user value made only of digits, such as "1001", is rejected as non-text.
                If IsNumeric(pIP_USUARIOREGISTRO) = True Then
                    Respuesta = Respuesta + "El campo: pIP_USUARIOREGISTRO, solo se aceptan valores texto. <br>"
                End If
            End If
            If pIP_USUARIOREGISTRO <> "T" Then
                If pIP_USUARIOREGISTRO = "0" Then
                    Respuesta = Respuesta + "El campo: pIP_USUARIOREGISTRO, no acepta valor CERO (0). <br>"
                End If
            End If
            If pIP_USUARIOREGISTRO <> "T" Then
                ' The user limit is 30 characters, shorter than the 100 allowed for the same field
                ' on insert.
                If pIP_USUARIOREGISTRO.Length > 30 Then
                    Respuesta = Respuesta + "El campo: pIP_USUARIOREGISTRO, supera la longitud permitida. Longitud Permitida: 30.<br>"
                End If
            End If
            ' Status "0" adds only the zero message. It is numeric, Val gives 0, which is not
            ' negative, and it holds no dot.
            If pIP_STATUS <> "T" Then
                If pIP_STATUS = "" Or pIP_STATUS = " " Then
                    Respuesta = Respuesta + "El campo: pIP_STATUS, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pIP_STATUS <> "T" Then
                If IsNumeric(pIP_STATUS) = False Then
                    Respuesta = Respuesta + "El campo: pIP_STATUS, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pIP_STATUS <> "T" Then
                If pIP_STATUS = "0" Then
                    Respuesta = Respuesta + "El campo: pIP_STATUS, no acepta valor CERO (0). <br>"
                End If
            End If
            If pIP_STATUS <> "T" Then
                If Val(pIP_STATUS) < 0 Then
                    Respuesta = Respuesta + "El campo: pIP_STATUS, no se aceptan valores negativos. <br>"
                End If
            End If
            If pIP_STATUS <> "T" Then
                ' As elsewhere, "2.5" is rejected but ".5" is not caught by this check.
                If pIP_STATUS.IndexOf(".", 0) > 0 Then
                    Respuesta = Respuesta + "El campo: pIP_STATUS, no se aceptan valores decimales. <br>"
                End If
            End If
            Return Respuesta
        Catch ex As Exception
            ' On exception only its message is returned, and the status change is not sent.
            Respuesta = ex.Message
            ' A Nothing ID makes IndexOf throw before the user and the status are examined. Only
            ' the exception text comes back.
            Return Respuesta
        End Try
    End Function

#End Region

#Region "F_SA"

    ''' <summary>
    ''' Updates a holder's phone, mail and the two default message texts through SP_UPDATE_TITULAR.
    ''' The values are sent as quoted literals with single quotes doubled.
    ''' </summary>
    Public Function F_SP_UPDATE_TITULAR(ByVal pID_TITULAR As String, ByVal pTELEFONO As String, ByVal pMAIL As String, ByVal pTAR_MENSAJE_DEFAULT_SMS As String, ByVal pTAR_MENSAJE_DEFAULT_MAIL As String, ByVal str_NombreDataBase As String) As DataSet
        Dim DATASET As New DataSet
        ' The two message texts are validated together with the phone and the mail. A rejected
        ' message text blocks the phone and mail change as well, and none of the five values is
        ' sent.
        Dim Mensaje_Error As String = Validar_Datos_SP_UPDATE_TITULAR(pID_TITULAR, pTELEFONO, pMAIL, pTAR_MENSAJE_DEFAULT_SMS, pTAR_MENSAJE_DEFAULT_MAIL)
        If Mensaje_Error = "" Then
            Try
                ' Positional values in this order: holder ID, phone, mail, default SMS text,
                ' default mail text.
                str_cadenaSQL = "SP_UPDATE_TITULAR '" & SQL_Texto(pID_TITULAR) & "', '" & _
                                                            SQL_Texto(pTELEFONO) & "', '" & _
                                                            SQL_Texto(pMAIL) & "', '" & _
                                                            SQL_Texto(pTAR_MENSAJE_DEFAULT_SMS) & "', '" & _
                                                            SQL_Texto(pTAR_MENSAJE_DEFAULT_MAIL) & "'"

                DATASET = EjecutaQuerySQL(str_cadenaSQL, str_NombreDataBase)
                Return DATASET
            Catch ex As Exception
                str_mensaje = ex.Message
                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        Else 'Recibio mensaje de error por validaciones
            Return FG_Validaciones.CreaDataSetError("0", Mensaje_Error)
        End If
    End Function

    ''' <summary>
    ''' The rules here differ from the other validators. The phone must be numeric and at most 10
    ''' characters. The mail has blank, zero and 80-character checks but no numeric check. The two
    ''' message texts have only blank and zero checks, with no length limit.
    ''' </summary>
    Private Function Validar_Datos_SP_UPDATE_TITULAR(ByVal pID_TITULAR As String, ByVal pTELEFONO As String, ByVal pMAIL As String, ByVal pTAR_MENSAJE_DEFAULT_SMS As String, ByVal pTAR_MENSAJE_DEFAULT_MAIL As String) As String
        ' All but one of the messages here name the field with a p@ prefix, such as p@TELEFONO.
        ' The zero message for the holder ID uses pID_TITULAR, as the other validators do.
        Dim Respuesta As String = ""

        Try


            ' The holder ID keeps the five numeric checks used elsewhere. "-8" adds the negative
            ' message and "8.0" the decimal one.
            If pID_TITULAR <> "T" Then
                If pID_TITULAR = "" Or pID_TITULAR = " " Then
                    Respuesta = Respuesta + "El campo: p@ID_TITULAR, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pID_TITULAR <> "T" Then
                If IsNumeric(pID_TITULAR) = False Then
                    Respuesta = Respuesta + "El campo: p@ID_TITULAR, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pID_TITULAR <> "T" Then
                If pID_TITULAR = "0" Then
                    Respuesta = Respuesta + "El campo: pID_TITULAR, no acepta valor CERO (0). <br>"
                End If
            End If
            If pID_TITULAR <> "T" Then
                If Val(pID_TITULAR) < 0 Then
                    Respuesta = Respuesta + "El campo: p@ID_TITULAR, no se aceptan valores negativos. <br>"
                End If
            End If
            If pID_TITULAR <> "T" Then
                If pID_TITULAR.IndexOf(".", 0) > 0 Then
                    Respuesta = Respuesta + "El campo: p@ID_TITULAR, no se aceptan valores decimales. <br>"
                End If
            End If
            ' Phone "T" skips all four checks and is written as 'T' through SP_UPDATE_TITULAR.
            If pTELEFONO <> "T" Then
                If pTELEFONO = "" Or pTELEFONO = " " Then
                    Respuesta = Respuesta + "El campo: p@TELEFONO, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pTELEFONO <> "T" Then
                ' Here a digits-only phone such as "5512345678" passes, while "55-1234" fails
                ' IsNumeric.
                If IsNumeric(pTELEFONO) = False Then
                    Respuesta = Respuesta + "El campo: p@TELEFONO, solo se aceptan valores númericos. <br>"
                End If
            End If
            ' Only the exact text "0" counts as zero. "000" is numeric, three characters long, and
            ' passes.
            If pTELEFONO <> "T" Then
                If pTELEFONO = "0" Then
                    Respuesta = Respuesta + "El campo: p@TELEFONO, no acepta valor CERO (0). <br>"
                End If
            End If
            If pTELEFONO <> "T" Then
                ' IsNumeric also accepts forms such as "-55" or "5.5", and this validator has no
                ' sign or decimal check for the phone.
                If pTELEFONO.Length > 10 Then
                    Respuesta = Respuesta + "El campo: p@TELEFONO, supera la longitud permitida. Longitud Permitida: 10.<br>"
                End If
            End If
            ' With no IsNumeric check, a mail of "12345" passes here, though the other validators
            ' reject a wholly numeric mail.
            If pMAIL <> "T" Then
                If pMAIL = "" Or pMAIL = " " Then
                    Respuesta = Respuesta + "El campo: p@MAIL, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pMAIL <> "T" Then
                If pMAIL = "0" Then
                    Respuesta = Respuesta + "El campo: p@MAIL, no acepta valor CERO (0). <br>"
                End If
            End If
            ' The test is greater-than, so an 80-character mail passes and 81 characters add the
            ' length message.
            If pMAIL <> "T" Then
                If pMAIL.Length > 80 Then
                    Respuesta = Respuesta + "El campo: p@MAIL, supera la longitud permitida. Longitud Permitida: 80.<br>"
                End If
            End If
            ' A text of one space fails, but two spaces pass, since only "" and " " count as
            ' blank. "0" is the only other value rejected.
            If pTAR_MENSAJE_DEFAULT_SMS <> "T" Then
                If pTAR_MENSAJE_DEFAULT_SMS = "" Or pTAR_MENSAJE_DEFAULT_SMS = " " Then
                    Respuesta = Respuesta + "El campo: p@TAR_MENSAJE_DEFAULT_SMS, no acepta valor blanco o espacio. <br>"
                End If
            End If
            ' The SMS text is checked only for blank and "0". Any length reaches the procedure.
            If pTAR_MENSAJE_DEFAULT_SMS <> "T" Then
                If pTAR_MENSAJE_DEFAULT_SMS = "0" Then
                    Respuesta = Respuesta + "El campo: p@TAR_MENSAJE_DEFAULT_SMS, no acepta valor CERO (0). <br>"
                End If
            End If
            If pTAR_MENSAJE_DEFAULT_MAIL <> "T" Then
                If pTAR_MENSAJE_DEFAULT_MAIL = "" Or pTAR_MENSAJE_DEFAULT_MAIL = " " Then
                    Respuesta = Respuesta + "El campo: p@TAR_MENSAJE_DEFAULT_MAIL, no acepta valor blanco o espacio. <br>"
                End If
            End If
            ' The default mail text has the same two checks as the SMS text and no length limit.
            If pTAR_MENSAJE_DEFAULT_MAIL <> "T" Then
                If pTAR_MENSAJE_DEFAULT_MAIL = "0" Then
                    Respuesta = Respuesta + "El campo: p@TAR_MENSAJE_DEFAULT_MAIL, no acepta valor CERO (0). <br>"
                End If
            End If
            Return Respuesta
        Catch ex As Exception
            ' A Nothing ID, phone or mail throws at IndexOf or Length. A Nothing message text does
            ' not throw, since it is only compared, and it gets the blank message instead.
            Respuesta = ex.Message
            Return Respuesta
        End Try
    End Function

    ''' <summary>
    ''' Inserts a holder and returns the new ID as text. On failure the same String return carries
    ''' either the joined validation messages or an exception message, so callers must tell an ID
    ''' such as "1234" from any other text. This method builds a parameterized stored-procedure
    ''' command instead of SQL text, so SQL_Texto is not applied.
    ''' </summary>
    Public Function F_SP_SET_INSERT_TBL_TITULAR(ByVal pCLAVE_TITULAR As String, ByVal pID_TIPO_NOMINA As String, ByVal pTIT_TIPO_NOMINA As String, ByVal pTIT_CVL_COMPANIA_NOMINA As String, ByVal pTIT_DEPTO As String, ByVal pTIT_PUESTO As String, ByVal pTIT_NOMBRE As String, ByVal pTIT_APELLIDO_PATERNO As String, ByVal pTIT_APELLIDO_MATERNO As String, ByVal pTIT_TELEFONO As String, ByVal pTIT_MAIL As String, ByVal pTIT_TIPO_ORIGEN As String, ByVal pID_TITULAR_TRANSFERIR As String, ByVal pIP_USUARIOREGISTRO As String, ByVal str_NombreDataBase As String) As String
        ' All fourteen inputs pass through the validator. The output ID is the only parameter not
        ' taken from the arguments.
        Dim Mensaje_Error As String = Validar_Datos_SP_SET_INSERT_TBL_TITULAR(pCLAVE_TITULAR, pID_TIPO_NOMINA, pTIT_TIPO_NOMINA, pTIT_CVL_COMPANIA_NOMINA, pTIT_DEPTO, pTIT_PUESTO, pTIT_NOMBRE, pTIT_APELLIDO_PATERNO, pTIT_APELLIDO_MATERNO, pTIT_TELEFONO, pTIT_MAIL, pTIT_TIPO_ORIGEN, pID_TITULAR_TRANSFERIR, pIP_USUARIOREGISTRO)
        If Mensaje_Error = "" Then
            ' Consecutivo is assigned only after the command runs. The error paths return before
            ' it gets a value.
            Dim Consecutivo As String
            Dim cadenaConexion As String
            ' These first instances are replaced inside the Try. If creating the real connection
            ' fails, this first connection is still the one Close sees in the catch.
            Dim conexionSql As New SqlClient.SqlConnection
            Dim comandoSql As New SqlClient.SqlCommand
            ' parametroSql is reused for every parameter. Each New replaces it, and the earlier
            ' parameters stay reachable only through comandoSql.Parameters.
            Dim parametroSql As New SqlClient.SqlParameter

            Try
                ' Here str_NombreDataBase is used directly as the connection string.
                cadenaConexion = str_NombreDataBase
                ' A malformed connection string fails here, in the SqlConnection constructor,
                ' before any command exists.
                conexionSql = New SqlClient.SqlConnection(cadenaConexion)
                ' The command is bound to conexionSql when it is created, so opening that
                ' connection later is all ExecuteNonQuery needs.
                comandoSql = New SqlClient.SqlCommand("SP_SET_INSERT_TBL_TITULAR ", conexionSql)
                ' With CommandType.StoredProcedure the values travel as named parameters, so their
                ' order does not matter. Only the names must match the procedure's.
                comandoSql.CommandType = CommandType.StoredProcedure

                ' Every input goes as NVarChar(100). The validator caps each field at 100
                ' characters to match, since SqlParameter cuts string values longer than Size.
                parametroSql = New SqlClient.SqlParameter("@PIN_CLAVE_TITULAR", SqlDbType.NVarChar, 100)
                ' Input is already the default direction for a SqlParameter. These Direction lines
                ' state it rather than change it.
                parametroSql.Direction = ParameterDirection.Input
                ' A "T" key passes validation and is sent in this parameter as the one-character
                ' string T.
                parametroSql.Value = pCLAVE_TITULAR
                comandoSql.Parameters.Add(parametroSql)
                parametroSql = New SqlClient.SqlParameter("@PIN_ID_TIPO_NOMINA", SqlDbType.NVarChar, 100)
                parametroSql.Direction = ParameterDirection.Input
                ' The payroll type ID is numeric by the validator's rule but still goes as
                ' NVarChar text. Any conversion to a number is left to the procedure.
                parametroSql.Value = pID_TIPO_NOMINA
                comandoSql.Parameters.Add(parametroSql)
                parametroSql = New SqlClient.SqlParameter("@PIN_TIT_TIPO_NOMINA", SqlDbType.NVarChar, 100)
                parametroSql.Direction = ParameterDirection.Input
                parametroSql.Value = pTIT_TIPO_NOMINA
                comandoSql.Parameters.Add(parametroSql)
                parametroSql = New SqlClient.SqlParameter("@PIN_TIT_CVL_COMPANIA_NOMINA", SqlDbType.NVarChar, 100)
                parametroSql.Direction = ParameterDirection.Input
                parametroSql.Value = pTIT_CVL_COMPANIA_NOMINA
                comandoSql.Parameters.Add(parametroSql)
                parametroSql = New SqlClient.SqlParameter("@PIN_TIT_DEPTO", SqlDbType.NVarChar, 100)
                parametroSql.Direction = ParameterDirection.Input
                parametroSql.Value = pTIT_DEPTO
                comandoSql.Parameters.Add(parametroSql)
                parametroSql = New SqlClient.SqlParameter("@PIN_TIT_PUESTO", SqlDbType.NVarChar, 100)
                parametroSql.Direction = ParameterDirection.Input
                parametroSql.Value = pTIT_PUESTO
                comandoSql.Parameters.Add(parametroSql)
                parametroSql = New SqlClient.SqlParameter("@PIN_TIT_NOMBRE", SqlDbType.NVarChar, 100)
                parametroSql.Direction = ParameterDirection.Input
                ' Values are assigned as given, without SQL_Texto. A name such as O'Hara keeps its
                ' single quote, which the parameter carries as data, not as part of the command
                ' text.
                parametroSql.Value = pTIT_NOMBRE
                comandoSql.Parameters.Add(parametroSql)
                parametroSql = New SqlClient.SqlParameter("@PIN_TIT_APELLIDO_PATERNO", SqlDbType.NVarChar, 100)
                parametroSql.Direction = ParameterDirection.Input
                parametroSql.Value = pTIT_APELLIDO_PATERNO
                comandoSql.Parameters.Add(parametroSql)
                parametroSql = New SqlClient.SqlParameter("@PIN_TIT_APELLIDO_MATERNO", SqlDbType.NVarChar, 100)
                parametroSql.Direction = ParameterDirection.Input
                parametroSql.Value = pTIT_APELLIDO_MATERNO
                comandoSql.Parameters.Add(parametroSql)
                parametroSql = New SqlClient.SqlParameter("@PIN_TIT_TELEFONO", SqlDbType.NVarChar, 100)
                parametroSql.Direction = ParameterDirection.Input
                parametroSql.Value = pTIT_TELEFONO
                comandoSql.Parameters.Add(parametroSql)
                parametroSql = New SqlClient.SqlParameter("@PIN_TIT_MAIL", SqlDbType.NVarChar, 100)
                parametroSql.Direction = ParameterDirection.Input
                parametroSql.Value = pTIT_MAIL
                comandoSql.Parameters.Add(parametroSql)
                parametroSql = New SqlClient.SqlParameter("@PIN_TIT_TIPO_ORIGEN", SqlDbType.NVarChar, 100)
                parametroSql.Direction = ParameterDirection.Input
                parametroSql.Value = pTIT_TIPO_ORIGEN
                comandoSql.Parameters.Add(parametroSql)
                parametroSql = New SqlClient.SqlParameter("@PIN_ID_TITULAR_TRANSFERIR", SqlDbType.NVarChar, 100)
                parametroSql.Direction = ParameterDirection.Input
                parametroSql.Value = pID_TITULAR_TRANSFERIR
                comandoSql.Parameters.Add(parametroSql)
                parametroSql = New SqlClient.SqlParameter("@PIN_IP_USUARIOREGISTRO", SqlDbType.NVarChar, 100)
                parametroSql.Direction = ParameterDirection.Input
                parametroSql.Value = pIP_USUARIOREGISTRO
                comandoSql.Parameters.Add(parametroSql)
                ' The new ID comes back in this output parameter and needs no input value.
                parametroSql = New SqlClient.SqlParameter("@POU_ID_TITULAR", SqlDbType.Decimal, 100)
                ' As an output-only parameter it gets no value before execution. It is read back
                ' by name after ExecuteNonQuery.
                parametroSql.Direction = ParameterDirection.Output
                comandoSql.Parameters.Add(parametroSql)
                ' The connection opens only after all fifteen parameters are attached. A failure
                ' while building them never leaves an open connection.
                conexionSql.Open()
                ' Output parameters are filled when the command completes, so the ID can still be
                ' read after the connection is closed below.
                comandoSql.ExecuteNonQuery()
                conexionSql.Close()
                ' Convert.ToString turns a decimal such as 1234 into "1234". If the procedure
                ' leaves the output as DBNull, the result is "", which callers must also treat as
                ' no ID.
                Consecutivo = Convert.ToString(comandoSql.Parameters.Item("@POU_ID_TITULAR").Value)
                Return Consecutivo
            Catch ex As Exception
                ' Close is called even when Open never ran or when the connection was already
                ' closed after a successful run. SqlConnection.Close raises no error in either
                ' case.
                conexionSql.Close()
                ' An exception message is returned as plain text with no <br>, unlike the
                ' validation messages.
                str_mensaje = ex.Message
                ' Any exception, including one raised by the procedure, returns its message and no
                ' ID. Whether the procedure did any work before failing cannot be seen from this
                ' string.
                Return str_mensaje
            End Try
        Else 'Se recibió mensaje de error por validaciones
            ' Validation messages are returned as the joined text, with a <br> after each one.
            Return Mensaje_Error
        End If
    End Function

    ''' <summary>
    ''' Validator for the insert. Every length limit is 100, matching the NVarChar(100) parameters.
    ''' Numeric fields are checked only for blank, numeric and "0", so values like "-3" or "2.5"
    ''' pass here. The phone must be numeric in this validator.
    ''' </summary>
    Private Function Validar_Datos_SP_SET_INSERT_TBL_TITULAR(ByVal pCLAVE_TITULAR As String, ByVal pID_TIPO_NOMINA As String, ByVal pTIT_TIPO_NOMINA As String, ByVal pTIT_CVL_COMPANIA_NOMINA As String, ByVal pTIT_DEPTO As String, ByVal pTIT_PUESTO As String, ByVal pTIT_NOMBRE As String, ByVal pTIT_APELLIDO_PATERNO As String, ByVal pTIT_APELLIDO_MATERNO As String, ByVal pTIT_TELEFONO As String, ByVal pTIT_MAIL As String, ByVal pTIT_TIPO_ORIGEN As String, ByVal pID_TITULAR_TRANSFERIR As String, ByVal pIP_USUARIOREGISTRO As String) As String
        ' Every field here has a 100-character cap, checked after the blank, type and zero checks.
        Dim Respuesta As String = ""

        ' One Try again covers all fields. Each field has a Length check, so a Nothing in any of
        ' them throws there and ends validation with the exception text.
        Try


            ' Key "-3" passes: IsNumeric accepts it, it is not "0", and at two characters it is
            ' within 100.
            If pCLAVE_TITULAR <> "T" Then
                If pCLAVE_TITULAR = "" Or pCLAVE_TITULAR = " " Then
                    Respuesta = Respuesta + "El campo: pCLAVE_TITULAR, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pCLAVE_TITULAR <> "T" Then
                If IsNumeric(pCLAVE_TITULAR) = False Then
                    Respuesta = Respuesta + "El campo: pCLAVE_TITULAR, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pCLAVE_TITULAR <> "T" Then
                If pCLAVE_TITULAR = "0" Then
                    Respuesta = Respuesta + "El campo: pCLAVE_TITULAR, no acepta valor CERO (0). <br>"
                End If
            End If
            If pCLAVE_TITULAR <> "T" Then
                ' 100 characters matches the parameter size. No sign or decimal check follows for
                ' this field.
                If pCLAVE_TITULAR.Length > 100 Then
                    Respuesta = Respuesta + "El campo: pCLAVE_TITULAR, supera la longitud permitida. Longitud Permitida: 100.<br>"
                End If
            End If
            ' The payroll type ID "1.5" also passes, since this validator has no decimal check.
            If pID_TIPO_NOMINA <> "T" Then
                If pID_TIPO_NOMINA = "" Or pID_TIPO_NOMINA = " " Then
                    Respuesta = Respuesta + "El campo: pID_TIPO_NOMINA, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pID_TIPO_NOMINA <> "T" Then
                If IsNumeric(pID_TIPO_NOMINA) = False Then
                    Respuesta = Respuesta + "El campo: pID_TIPO_NOMINA, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pID_TIPO_NOMINA <> "T" Then
                If pID_TIPO_NOMINA = "0" Then
                    Respuesta = Respuesta + "El campo: pID_TIPO_NOMINA, no acepta valor CERO (0). <br>"
                End If
            End If
            If pID_TIPO_NOMINA <> "T" Then
                If pID_TIPO_NOMINA.Length > 100 Then
                    Respuesta = Respuesta + "El campo: pID_TIPO_NOMINA, supera la longitud permitida. Longitud Permitida: 100.<br>"
                End If
            End If
            ' A payroll type text of 60 characters passes under this cap of 100, though the lookup
            ' and update validators cap it at 50.
            If pTIT_TIPO_NOMINA <> "T" Then
                If pTIT_TIPO_NOMINA = "" Or pTIT_TIPO_NOMINA = " " Then
                    Respuesta = Respuesta + "El campo: pTIT_TIPO_NOMINA, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pTIT_TIPO_NOMINA <> "T" Then
                If IsNumeric(pTIT_TIPO_NOMINA) = True Then
                    Respuesta = Respuesta + "El campo: pTIT_TIPO_NOMINA, solo se aceptan valores texto. <br>"
                End If
            End If
            If pTIT_TIPO_NOMINA <> "T" Then
                If pTIT_TIPO_NOMINA = "0" Then
                    Respuesta = Respuesta + "El campo: pTIT_TIPO_NOMINA, no acepta valor CERO (0). <br>"
                End If
            End If
            If pTIT_TIPO_NOMINA <> "T" Then
                If pTIT_TIPO_NOMINA.Length > 100 Then
                    Respuesta = Respuesta + "El campo: pTIT_TIPO_NOMINA, supera la longitud permitida. Longitud Permitida: 100.<br>"
                End If
            End If
            ' The company key is treated as a number. "12" passes, and "ABC" adds the non-numeric
            ' message.
            If pTIT_CVL_COMPANIA_NOMINA <> "T" Then
                If pTIT_CVL_COMPANIA_NOMINA = "" Or pTIT_CVL_COMPANIA_NOMINA = " " Then
                    Respuesta = Respuesta + "El campo: pTIT_CVL_COMPANIA_NOMINA, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pTIT_CVL_COMPANIA_NOMINA <> "T" Then
                ' The payroll company key must be numeric and not "0". In the lookup the same kind
                ' of value is passed without validation.
                If IsNumeric(pTIT_CVL_COMPANIA_NOMINA) = False Then
                    Respuesta = Respuesta + "El campo: pTIT_CVL_COMPANIA_NOMINA, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pTIT_CVL_COMPANIA_NOMINA <> "T" Then
                If pTIT_CVL_COMPANIA_NOMINA = "0" Then
                    Respuesta = Respuesta + "El campo: pTIT_CVL_COMPANIA_NOMINA, no acepta valor CERO (0). <br>"
                End If
            End If
            If pTIT_CVL_COMPANIA_NOMINA <> "T" Then
                If pTIT_CVL_COMPANIA_NOMINA.Length > 100 Then
                    Respuesta = Respuesta + "El campo: pTIT_CVL_COMPANIA_NOMINA, supera la longitud permitida. Longitud Permitida: 100.<br>"
                End If
            End If
            ' Text fields on insert follow the same four checks as on update, with only the cap
            ' raised to 100.
            If pTIT_DEPTO <> "T" Then
                If pTIT_DEPTO = "" Or pTIT_DEPTO = " " Then
                    Respuesta = Respuesta + "El campo: pTIT_DEPTO, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pTIT_DEPTO <> "T" Then
                If IsNumeric(pTIT_DEPTO) = True Then
                    Respuesta = Respuesta + "El campo: pTIT_DEPTO, solo se aceptan valores texto. <br>"
                End If
            End If
            If pTIT_DEPTO <> "T" Then
                If pTIT_DEPTO = "0" Then
                    Respuesta = Respuesta + "El campo: pTIT_DEPTO, no acepta valor CERO (0). <br>"
                End If
            End If
            If pTIT_DEPTO <> "T" Then
                If pTIT_DEPTO.Length > 100 Then
                    Respuesta = Respuesta + "El campo: pTIT_DEPTO, supera la longitud permitida. Longitud Permitida: 100.<br>"
                End If
            End If
            If pTIT_PUESTO <> "T" Then
                If pTIT_PUESTO = "" Or pTIT_PUESTO = " " Then
                    Respuesta = Respuesta + "El campo: pTIT_PUESTO, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pTIT_PUESTO <> "T" Then
                If IsNumeric(pTIT_PUESTO) = True Then
                    Respuesta = Respuesta + "El campo: pTIT_PUESTO, solo se aceptan valores texto. <br>"
                End If
            End If
            If pTIT_PUESTO <> "T" Then
                If pTIT_PUESTO = "0" Then
                    Respuesta = Respuesta + "El campo: pTIT_PUESTO, no acepta valor CERO (0). <br>"
                End If
            End If
            If pTIT_PUESTO <> "T" Then
                If pTIT_PUESTO.Length > 100 Then
                    Respuesta = Respuesta + "El campo: pTIT_PUESTO, supera la longitud permitida. Longitud Permitida: 100.<br>"
                End If
            End If
            If pTIT_NOMBRE <> "T" Then
                If pTIT_NOMBRE = "" Or pTIT_NOMBRE = " " Then
                    Respuesta = Respuesta + "El campo: pTIT_NOMBRE, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pTIT_NOMBRE <> "T" Then
                If IsNumeric(pTIT_NOMBRE) = True Then
                    Respuesta = Respuesta + "El campo: pTIT_NOMBRE, solo se aceptan valores texto. <br>"
                End If
            End If
            If pTIT_NOMBRE <> "T" Then
                If pTIT_NOMBRE = "0" Then
                    Respuesta = Respuesta + "El campo: pTIT_NOMBRE, no acepta valor CERO (0). <br>"
                End If
            End If
            If pTIT_NOMBRE <> "T" Then
                If pTIT_NOMBRE.Length > 100 Then
                    Respuesta = Respuesta + "El campo: pTIT_NOMBRE, supera la longitud permitida. Longitud Permitida: 100.<br>"
                End If
            End If
            If pTIT_APELLIDO_PATERNO <> "T" Then
                If pTIT_APELLIDO_PATERNO = "" Or pTIT_APELLIDO_PATERNO = " " Then
                    Respuesta = Respuesta + "El campo: pTIT_APELLIDO_PATERNO, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pTIT_APELLIDO_PATERNO <> "T" Then
                If IsNumeric(pTIT_APELLIDO_PATERNO) = True Then
                    Respuesta = Respuesta + "El campo: pTIT_APELLIDO_PATERNO, solo se aceptan valores texto. <br>"
                End If
            End If
            If pTIT_APELLIDO_PATERNO <> "T" Then
                If pTIT_APELLIDO_PATERNO = "0" Then
                    Respuesta = Respuesta + "El campo: pTIT_APELLIDO_PATERNO, no acepta valor CERO (0). <br>"
                End If
            End If
            If pTIT_APELLIDO_PATERNO <> "T" Then
                If pTIT_APELLIDO_PATERNO.Length > 100 Then
                    Respuesta = Respuesta + "El campo: pTIT_APELLIDO_PATERNO, supera la longitud permitida. Longitud Permitida: 100.<br>"
                End If
            End If
            If pTIT_APELLIDO_MATERNO <> "T" Then
                If pTIT_APELLIDO_MATERNO = "" Or pTIT_APELLIDO_MATERNO = " " Then
                    Respuesta = Respuesta + "El campo: pTIT_APELLIDO_MATERNO, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pTIT_APELLIDO_MATERNO <> "T" Then
                If IsNumeric(pTIT_APELLIDO_MATERNO) = True Then
                    Respuesta = Respuesta + "El campo: pTIT_APELLIDO_MATERNO, solo se aceptan valores texto. <br>"
                End If
            End If
            If pTIT_APELLIDO_MATERNO <> "T" Then
                If pTIT_APELLIDO_MATERNO = "0" Then
                    Respuesta = Respuesta + "El campo: pTIT_APELLIDO_MATERNO, no acepta valor CERO (0). <br>"
                End If
            End If
            If pTIT_APELLIDO_MATERNO <> "T" Then
                If pTIT_APELLIDO_MATERNO.Length > 100 Then
                    Respuesta = Respuesta + "El campo: pTIT_APELLIDO_MATERNO, supera la longitud permitida. Longitud Permitida: 100.<br>"
                End If
            End If
            If pTIT_TELEFONO <> "T" Then
                If pTIT_TELEFONO = "" Or pTIT_TELEFONO = " " Then
                    Respuesta = Respuesta + "El campo: pTIT_TELEFONO, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pTIT_TELEFONO <> "T" Then
                ' On insert the phone must be numeric, so "5512345678" passes but "55-1234" is
                ' rejected, and its limit is 100 characters.
                If IsNumeric(pTIT_TELEFONO) = False Then
                    Respuesta = Respuesta + "El campo: pTIT_TELEFONO, solo se aceptan valores númericos. <br>"
                End If
            End If
            ' A phone of "0" gets only the zero message here, since it is numeric. "00" passes.
            If pTIT_TELEFONO <> "T" Then
                If pTIT_TELEFONO = "0" Then
                    Respuesta = Respuesta + "El campo: pTIT_TELEFONO, no acepta valor CERO (0). <br>"
                End If
            End If
            If pTIT_TELEFONO <> "T" Then
                If pTIT_TELEFONO.Length > 100 Then
                    Respuesta = Respuesta + "El campo: pTIT_TELEFONO, supera la longitud permitida. Longitud Permitida: 100.<br>"
                End If
            End If
            If pTIT_MAIL <> "T" Then
                If pTIT_MAIL = "" Or pTIT_MAIL = " " Then
                    Respuesta = Respuesta + "El campo: pTIT_MAIL, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pTIT_MAIL <> "T" Then
                ' The mail must not be wholly numeric. Its only length rule is the 100-character
                ' parameter size.
                If IsNumeric(pTIT_MAIL) = True Then
                    Respuesta = Respuesta + "El campo: pTIT_MAIL, solo se aceptan valores texto. <br>"
                End If
            End If
            If pTIT_MAIL <> "T" Then
                If pTIT_MAIL = "0" Then
                    Respuesta = Respuesta + "El campo: pTIT_MAIL, no acepta valor CERO (0). <br>"
                End If
            End If
            If pTIT_MAIL <> "T" Then
                If pTIT_MAIL.Length > 100 Then
                    Respuesta = Respuesta + "El campo: pTIT_MAIL, supera la longitud permitida. Longitud Permitida: 100.<br>"
                End If
            End If
            ' On insert the origin type may be 100 characters long, against the cap of 5 used by
            ' the lookup and update validators.
            If pTIT_TIPO_ORIGEN <> "T" Then
                If pTIT_TIPO_ORIGEN = "" Or pTIT_TIPO_ORIGEN = " " Then
                    Respuesta = Respuesta + "El campo: pTIT_TIPO_ORIGEN, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pTIT_TIPO_ORIGEN <> "T" Then
                If IsNumeric(pTIT_TIPO_ORIGEN) = True Then
                    Respuesta = Respuesta + "El campo: pTIT_TIPO_ORIGEN, solo se aceptan valores texto. <br>"
                End If
            End If
            If pTIT_TIPO_ORIGEN <> "T" Then
                If pTIT_TIPO_ORIGEN = "0" Then
                    Respuesta = Respuesta + "El campo: pTIT_TIPO_ORIGEN, no acepta valor CERO (0). <br>"
                End If
            End If
            If pTIT_TIPO_ORIGEN <> "T" Then
                If pTIT_TIPO_ORIGEN.Length > 100 Then
                    Respuesta = Respuesta + "El campo: pTIT_TIPO_ORIGEN, supera la longitud permitida. Longitud Permitida: 100.<br>"
                End If
            End If
            If pID_TITULAR_TRANSFERIR <> "T" Then
                If pID_TITULAR_TRANSFERIR = "" Or pID_TITULAR_TRANSFERIR = " " Then
                    Respuesta = Respuesta + "El campo: pID_TITULAR_TRANSFERIR, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pID_TITULAR_TRANSFERIR <> "T" Then
                If IsNumeric(pID_TITULAR_TRANSFERIR) = False Then
                    Respuesta = Respuesta + "El campo: pID_TITULAR_TRANSFERIR, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pID_TITULAR_TRANSFERIR <> "T" Then
                If pID_TITULAR_TRANSFERIR = "0" Then
                    Respuesta = Respuesta + "El campo: pID_TITULAR_TRANSFERIR, no acepta valor CERO (0). <br>"
                End If
            End If
            If pID_TITULAR_TRANSFERIR <> "T" Then
                ' The transfer ID is limited by length only. A value such as "-3" passes IsNumeric
                ' and reaches the procedure.
                If pID_TITULAR_TRANSFERIR.Length > 100 Then
                    Respuesta = Respuesta + "El campo: pID_TITULAR_TRANSFERIR, supera la longitud permitida. Longitud Permitida: 100.<br>"
                End If
            End If
            If pIP_USUARIOREGISTRO <> "T" Then
                If pIP_USUARIOREGISTRO = "" Or pIP_USUARIOREGISTRO = " " Then
                    Respuesta = Respuesta + "El campo: pIP_USUARIOREGISTRO, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pIP_USUARIOREGISTRO <> "T" Then
                ' The registering user must not be wholly numeric, the same rule as in the status
                ' update but with 100 characters allowed instead of 30.
                If IsNumeric(pIP_USUARIOREGISTRO) = True Then
                    Respuesta = Respuesta + "El campo: pIP_USUARIOREGISTRO, solo se aceptan valores texto. <br>"
                End If
            End If
            If pIP_USUARIOREGISTRO <> "T" Then
                If pIP_USUARIOREGISTRO = "0" Then
                    Respuesta = Respuesta + "El campo: pIP_USUARIOREGISTRO, no acepta valor CERO (0). <br>"
                End If
            End If
            If pIP_USUARIOREGISTRO <> "T" Then
                If pIP_USUARIOREGISTRO.Length > 100 Then
                    Respuesta = Respuesta + "El campo: pIP_USUARIOREGISTRO, supera la longitud permitida. Longitud Permitida: 100.<br>"
                End If
            End If
            ' An empty result lets F_SP_SET_INSERT_TBL_TITULAR go on to open the connection. Any
            ' other text is returned to its caller as is.
            Return Respuesta
        Catch ex As Exception
            ' An exception message replaces the collected messages and still stops the insert,
            ' because the caller checks only for "".
            Respuesta = ex.Message
            Return Respuesta
        End Try
    End Function

#End Region

End Class
