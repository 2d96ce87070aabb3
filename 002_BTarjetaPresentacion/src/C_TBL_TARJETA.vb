Imports System.Data.SqlClient
Imports B_TarjetaPresentacion.M_Funciones
Imports B_TarjetaPresentacion.M_Variables



''' <summary>
''' Wraps the stored procedures behind the card table: every public method but the single-field
''' update checks its string arguments with a private validator, and calls the procedure only when
''' that validator returns an empty string. Reads and most updates build one call text with every
''' value quoted and run it through TraeDataSetSQL or EjecutaQuerySQL, while the insert binds typed
''' parameters and reads back the new identifier. Failures come back as a DataSet from
''' CreaDataSetError with code "0", or as plain text for the insert. The call text and last error go
''' into str_cadenaSQL and str_mensaje, which live outside this class.
''' </summary>
Public Class C_TBL_TARJETA

    ''' <summary>
    ''' Returns the rows that match the given filters as the DataSet from TraeDataSetSQL, or an
    ''' error DataSet. Every filter arrives as text. Passing "T" for a filter makes the validator
    ''' skip its checks, and "T" itself is still sent to the procedure unchanged.
    ''' </summary>
    Public Function F_GET_TBL_TARJETA(pID_TARJETA As String, pID_TITULAR As String, pID_SUCURSAL As String, pTAR_MAIL As String, pTAR_CODIGO_TARJETA As String, pTAR_MENSAJE_DEFAULT_SMS As String, pTAR_MENSAJE_DEFAULT_MAIL As String, pTAR_FECHA_ASIGNACION As String, pIP_STATUS As String, str_NombreDataBase As String) As DataSet

        Dim ds As DataSet = New DataSet
        Dim str_mensajes As String
        ' All messages are gathered before any decision is made, so a caller with several bad
        ' fields gets every complaint at once, each ending in a <br> tag.
        str_mensajes = Validar_Datos_Get_TBL_TARJETA(pID_TARJETA, pID_TITULAR, pID_SUCURSAL, pTAR_MAIL, pTAR_CODIGO_TARJETA, pTAR_MENSAJE_DEFAULT_SMS, pTAR_MENSAJE_DEFAULT_MAIL, pTAR_FECHA_ASIGNACION, pIP_STATUS)

        ' An empty result is the only sign that validation passed. Any text blocks the call,
        ' including an exception message raised inside the validator.
        If str_mensajes = "" Then
            Try
                ' Every argument, numeric or not, is wrapped in single quotes, and each quote
                ' inside it is doubled, so a value such as D'ORO becomes 'D''ORO' in the call. The
                ' procedure receives the values by position, so this order must stay in step with
                ' its parameter list; adding or dropping one shifts every later value.
                str_cadenaSQL = "SP_GET_TBL_TARJETA '" & Replace(pID_TARJETA, "'", "''") & "', '" & Replace(pID_TITULAR, "'", "''") & "', '" & Replace(pID_SUCURSAL, "'", "''") & "', '" & Replace(pTAR_MAIL, "'", "''") & "', '" & Replace(pTAR_CODIGO_TARJETA, "'", "''") & "', '" & Replace(pTAR_MENSAJE_DEFAULT_SMS, "'", "''") & "', '" & Replace(pTAR_MENSAJE_DEFAULT_MAIL, "'", "''") & "', '" & Replace(pTAR_FECHA_ASIGNACION, "'", "''") & "', '" & Replace(pIP_STATUS, "'", "''") & "'"
                ' The helper's DataSet is passed back as it is, with no check of its tables here.
                ds = TraeDataSetSQL(str_cadenaSQL, str_NombreDataBase)

                Return ds

            Catch ex As Exception
                ' str_mensaje is not declared in this class, so storing the text here overwrites
                ' whatever an earlier call left in it.
                str_mensaje = ex.Message

                ' Errors are wrapped in a DataSet so callers get the same return type on success
                ' and failure. The "0" passed with the message is the code every failure path in
                ' this class uses.
                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        Else
            ' Validation text goes back in the same way as an exception message, so a caller can
            ' tell the two apart only by the wording.
            Return FG_Validaciones.CreaDataSetError("0", str_mensajes)
        End If

    End Function

    ''' <summary>
    ''' Adds a card and returns its new identifier as text. The identifier, the validation messages
    ''' and any exception message all come back as a plain String, so callers must tell success from
    ''' failure by content: "57" against "El campo: pTAR_MAIL, no acepta valor blanco o espacio.
    ''' &lt;br&gt;".
    ''' </summary>
    Public Function F_SET_INSERT_TBL_TARJETA(pID_TITULAR As String, pID_SUCURSAL As String, pTAR_MAIL As String, pTAR_CODIGO_TARJETA As String, pTAR_MENSAJE_DEFAULT_SMS As String, pTAR_MENSAJE_DEFAULT_MAIL As String, pTAR_FECHA_ASIGNACION As String, pTAR_FECHA_BAJA As String, pIP_USUARIOREGISTRO As String, str_NombreDataBase As String) As String
        Dim str_mensajes As String
        Dim ID_VALOR As String

        ' These objects are created before the Try so that the Catch can call cnn.Close even when
        ' the failure happens before the real connection is built.
        Dim cnn As New SqlConnection
        Dim cmd As New SqlCommand
        Dim p_param As New SqlParameter

        ' Unlike the other operations there is no card identifier to check here, because the
        ' procedure supplies it through the output parameter.
        str_mensajes = Validar_Datos_Insert_TBL_TARJETA(pID_TITULAR, pID_SUCURSAL, pTAR_MAIL, pTAR_CODIGO_TARJETA, pTAR_MENSAJE_DEFAULT_SMS, pTAR_MENSAJE_DEFAULT_MAIL, pTAR_FECHA_ASIGNACION, pTAR_FECHA_BAJA, pIP_USUARIOREGISTRO)
        If str_mensajes = "" Then

            Try

                ' Here str_NombreDataBase goes straight to the SqlConnection constructor, so it
                ' must hold a full connection string. A malformed one throws at this line and ends
                ' in the Catch.
                cnn = New SqlConnection(str_NombreDataBase)
                cmd = New SqlCommand("SP_SET_INSERT_TBL_TARJETA ", cnn)
                ' With StoredProcedure set, values bind by parameter name. The order of the Add
                ' calls below does not matter, but every name must match the procedure's
                ' declaration.
                cmd.CommandType = CommandType.StoredProcedure

                ' The value is still the caller's String. ADO.NET converts it to decimal only when
                ' the command runs, so text that does not convert fails at ExecuteNonQuery. The
                ' validator has already refused blank, non-numeric, zero and negative values for
                ' this field, and any with a dot after the first character.
                p_param = New SqlParameter("@PIN_ID_TITULAR", SqlDbType.Decimal, 100)
                p_param.Direction = ParameterDirection.Input
                p_param.Value = pID_TITULAR
                cmd.Parameters.Add(p_param)
                ' The branch code goes as text, which matches the validator: it limits the code to
                ' three characters but does not require digits.
                p_param = New SqlParameter("@PIN_ID_SUCURSAL", SqlDbType.NVarChar, 100)
                p_param.Direction = ParameterDirection.Input
                p_param.Value = pID_SUCURSAL
                cmd.Parameters.Add(p_param)
                p_param = New SqlParameter("@PIN_TAR_MAIL", SqlDbType.NVarChar, 100)
                p_param.Direction = ParameterDirection.Input
                p_param.Value = pTAR_MAIL
                cmd.Parameters.Add(p_param)
                p_param = New SqlParameter("@PIN_TAR_CODIGO_TARJETA", SqlDbType.NVarChar, 100)
                p_param.Direction = ParameterDirection.Input
                p_param.Value = pTAR_CODIGO_TARJETA
                cmd.Parameters.Add(p_param)
                ' The SMS and mail message parameters are sized 150, the same limit the validator
                ' applies to these two fields.
                p_param = New SqlParameter("@PIN_TAR_MENSAJE_DEFAULT_SMS", SqlDbType.NVarChar, 150)
                p_param.Direction = ParameterDirection.Input
                p_param.Value = pTAR_MENSAJE_DEFAULT_SMS
                cmd.Parameters.Add(p_param)
                p_param = New SqlParameter("@PIN_TAR_MENSAJE_DEFAULT_MAIL", SqlDbType.NVarChar, 150)
                p_param.Direction = ParameterDirection.Input
                p_param.Value = pTAR_MENSAJE_DEFAULT_MAIL
                cmd.Parameters.Add(p_param)
                ' Both dates travel as decimals, so they must be passed as whole numbers in text.
                ' The validator refuses negative values for them and any value with a dot after
                ' the first character.
                p_param = New SqlParameter("@PIN_TAR_FECHA_ASIGNACION", SqlDbType.Decimal, 100)
                p_param.Direction = ParameterDirection.Input
                p_param.Value = pTAR_FECHA_ASIGNACION
                cmd.Parameters.Add(p_param)
                ' The leaving date may be "0". Unlike the assignment date, its validator has no
                ' zero check, so zero reaches the procedure as a decimal.
                p_param = New SqlParameter("@PIN_TAR_FECHA_BAJA", SqlDbType.Decimal, 100)
                p_param.Direction = ParameterDirection.Input
                p_param.Value = pTAR_FECHA_BAJA
                cmd.Parameters.Add(p_param)
                p_param = New SqlParameter("@PIN_IP_USUARIOREGISTRO", SqlDbType.NVarChar, 100)
                p_param.Direction = ParameterDirection.Input
                p_param.Value = pIP_USUARIOREGISTRO
                cmd.Parameters.Add(p_param)
                ' No value is set on the output parameter. The procedure fills it, and the code
                ' reads it back by name after execution.
                p_param = New SqlParameter("@POU_ID_TARJETA", SqlDbType.Decimal, 100)
                p_param.Direction = ParameterDirection.Output
                cmd.Parameters.Add(p_param)

                ' The connection stays open only for the single ExecuteNonQuery. Output values
                ' remain on the parameter object after Close, so reading them on the next line
                ' still works.
                cnn.Open()
                cmd.ExecuteNonQuery()
                cnn.Close()

                ' Convert.ToString turns the decimal identifier into text. If the procedure leaves
                ' the parameter as DBNull, the result is an empty string, the same text the
                ' validators use to mean success.
                ID_VALOR = Convert.ToString(cmd.Parameters("@POU_ID_TARJETA").Value)

                Return ID_VALOR
            Catch ex As Exception
                ' Close does not throw on a connection that was never opened or is already closed,
                ' so this line covers failures from any step of the Try.
                cnn.Close()

                str_mensaje = ex.Message

                Return str_mensaje
            End Try
        Else
            ' Validation messages are returned as they are, and the database is not contacted.
            Return str_mensajes
        End If

    End Function

    ''' <summary>
    ''' Rewrites a card's fields through the procedure and returns the DataSet from EjecutaQuerySQL,
    ''' or an error DataSet. All eleven values are sent in order; "T" on a field only skips its
    ''' checks here.
    ''' </summary>
    Public Function F_SET_UPDATE_TBL_TARJETA(pID_TARJETA As String, pID_TITULAR As String, pID_SUCURSAL As String, pTAR_MAIL As String, pTAR_CODIGO_TARJETA As String, pTAR_MENSAJE_DEFAULT_SMS As String, pTAR_MENSAJE_DEFAULT_MAIL As String, pTAR_FECHA_ASIGNACION As String, pTAR_FECHA_BAJA As String, pIP_USUARIOREGISTRO As String, pIP_STATUS As String, str_NombreDataBase As String) As DataSet

        Dim ds As DataSet = New DataSet
        Dim str_mensajes As String
        ' pTAR_FECHA_BAJA is passed in, but the validator has no block for it, so its text reaches
        ' the call with only its quotes doubled.
        str_mensajes = Validar_Datos_Update_TBL_TARJETA(pID_TARJETA, pID_TITULAR, pID_SUCURSAL, pTAR_MAIL, pTAR_CODIGO_TARJETA, pTAR_MENSAJE_DEFAULT_SMS, pTAR_MENSAJE_DEFAULT_MAIL, pTAR_FECHA_ASIGNACION, pTAR_FECHA_BAJA, pIP_USUARIOREGISTRO, pIP_STATUS)

        If str_mensajes = "" Then
            Try

                ' The values follow the method's parameter order exactly, from pID_TARJETA to
                ' pIP_STATUS. The procedure reads them by position, so any change to its parameter
                ' list needs the same change here.
                str_cadenaSQL = "SP_SET_UPDATE_TBL_TARJETA '" & Replace(pID_TARJETA, "'", "''") & "', '" & Replace(pID_TITULAR, "'", "''") & "', '" & Replace(pID_SUCURSAL, "'", "''") & "', '" & Replace(pTAR_MAIL, "'", "''") & "', '" & Replace(pTAR_CODIGO_TARJETA, "'", "''") & "', '" & Replace(pTAR_MENSAJE_DEFAULT_SMS, "'", "''") & "', '" & Replace(pTAR_MENSAJE_DEFAULT_MAIL, "'", "''") & "', '" & Replace(pTAR_FECHA_ASIGNACION, "'", "''") & "', '" & Replace(pTAR_FECHA_BAJA, "'", "''") & "', '" & Replace(pIP_USUARIOREGISTRO, "'", "''") & "', '" & Replace(pIP_STATUS, "'", "''") & "'"
                ' The update goes through EjecutaQuerySQL rather than TraeDataSetSQL, and its
                ' DataSet is returned without inspection.
                ds = EjecutaQuerySQL(str_cadenaSQL, str_NombreDataBase)

                Return ds

            Catch ex As Exception
                str_mensaje = ex.Message

                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        Else
            Return FG_Validaciones.CreaDataSetError("0", str_mensajes)
        End If

    End Function

    ''' <summary>
    ''' Changes only a card's status and the recorded user, through its own procedure. It uses the
    ''' same validate-then-call flow and error DataSet as the full update.
    ''' </summary>
    Public Function F_SET_UPDATE_STS_TBL_TARJETA(pID_TARJETA As String, pIP_USUARIOREGISTRO As String, pIP_STATUS As String, str_NombreDataBase As String) As DataSet

        Dim ds As DataSet = New DataSet
        Dim str_mensajes As String
        ' Only these three values are checked, so none of the card's other fields can block this
        ' call.
        str_mensajes = Validar_Datos_Update_Sts_TBL_TARJETA(pID_TARJETA, pIP_USUARIOREGISTRO, pIP_STATUS)

        If str_mensajes = "" Then
            Try

                ' Three quoted values go in the order card, user, status. The trailing space after
                ' the last quote has no effect on the call.
                str_cadenaSQL = "SP_SET_UPDATE_TBL_TARJETA_STS '" & Replace(pID_TARJETA, "'", "''") & "', '" & Replace(pIP_USUARIOREGISTRO, "'", "''") & "', '" & Replace(pIP_STATUS, "'", "''") & "' "
                ds = EjecutaQuerySQL(str_cadenaSQL, str_NombreDataBase)

                Return ds

            Catch ex As Exception
                str_mensaje = ex.Message

                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        Else
            Return FG_Validaciones.CreaDataSetError("0", str_mensajes)
        End If

    End Function

    ''' <summary>
    ''' Returns the gathered messages for the read filters, or an empty string when all of them
    ''' pass. Each field has one block guarded by "T", and inside it every check runs on its own, so
    ''' one value can add several messages. For an identifier, "" adds both the blank and the
    ''' non-numeric message, while "0" adds only the zero message.
    ''' </summary>
    Private Function Validar_Datos_Get_TBL_TARJETA(pID_TARJETA As String, pID_TITULAR As String, pID_SUCURSAL As String, pTAR_MAIL As String, pTAR_CODIGO_TARJETA As String, pTAR_MENSAJE_DEFAULT_SMS As String, pTAR_MENSAJE_DEFAULT_MAIL As String, pTAR_FECHA_ASIGNACION As String, pIP_STATUS As String) As String
        Dim str_mensajes As String = ""

        Try

            ' The inner repeats of the "T" test always hold inside this block, so every check
            ' below runs for any value other than "T".
            If pID_TARJETA <> "T" Then
                If pID_TARJETA = "" Or pID_TARJETA = " " Then
                    str_mensajes = str_mensajes + "El campo: " + "pID_TARJETA" + ", no acepta valor blanco o espacio. <br>"
                End If
                If pID_TARJETA <> "T" Then
                    ' IsNumeric accepts anything Visual Basic can convert to a number, including
                    ' signs and decimal points. That is why the sign and the dot are tested
                    ' separately below.
                    If IsNumeric(pID_TARJETA) = False Then
                        str_mensajes = str_mensajes + "El campo: " + "pID_TARJETA" + ", solo se aceptan valores númericos. <br>"
                    End If
                End If
                If pID_TARJETA <> "T" Then
                    ' The zero test compares text, so only the exact string "0" trips it. "00"
                    ' passes, since Val gives 0 and 0 is not negative. "0.0" is caught by the
                    ' decimal check instead.
                    If pID_TARJETA = "0" Then
                        str_mensajes = str_mensajes + "El campo: " + "pID_TARJETA" + ", no acepta valor CERO (0). <br>"
                    End If
                End If
                If pID_TARJETA <> "T" Then
                    ' Val reads the leading number, so "-3" gives -3 and adds the negative
                    ' message. The numeric check above has already let it through, because
                    ' IsNumeric accepts a sign.
                    If Val(pID_TARJETA) < 0 Then
                        str_mensajes = str_mensajes + "El campo: " + "pID_TARJETA" + ", no se aceptan valores negativos. <br>"
                    End If
                End If
                If pID_TARJETA <> "T" Then
                    ' IndexOf returns the dot's position, so "12.5" gives 2 and is refused. Only a
                    ' dot after the first character counts: a dot at position 0 gives 0, which is
                    ' not greater than 0.
                    If pID_TARJETA.IndexOf(".", 0) > 0 Then
                        str_mensajes = str_mensajes + "El campo: " + "pID_TARJETA" + ", no se aceptan valores decimales. <br>"
                    End If
                End If
            End If

            ' The holder filter gets exactly the same five checks as the card filter, with its own
            ' field name in each message.
            If pID_TITULAR <> "T" Then
                If pID_TITULAR = "" Or pID_TITULAR = " " Then
                    str_mensajes = str_mensajes + "El campo: " + "pID_TITULAR" + ", no acepta valor blanco o espacio. <br>"
                End If
                If pID_TITULAR <> "T" Then
                    If IsNumeric(pID_TITULAR) = False Then
                        str_mensajes = str_mensajes + "El campo: " + "pID_TITULAR" + ", solo se aceptan valores númericos. <br>"
                    End If
                End If
                If pID_TITULAR <> "T" Then
                    If pID_TITULAR = "0" Then
                        str_mensajes = str_mensajes + "El campo: " + "pID_TITULAR" + ", no acepta valor CERO (0). <br>"
                    End If
                End If
                If pID_TITULAR <> "T" Then
                    If Val(pID_TITULAR) < 0 Then
                        str_mensajes = str_mensajes + "El campo: " + "pID_TITULAR" + ", no se aceptan valores negativos. <br>"
                    End If
                End If
                If pID_TITULAR <> "T" Then
                    If pID_TITULAR.IndexOf(".", 0) > 0 Then
                        str_mensajes = str_mensajes + "El campo: " + "pID_TITULAR" + ", no se aceptan valores decimales. <br>"
                    End If
                End If
            End If

            ' The branch code is checked as text. There is no numeric test, the exact "0" is
            ' refused, and at most three characters are allowed, so "0001" adds the length message
            ' while "A1" passes.
            If pID_SUCURSAL <> "T" Then
                If pID_SUCURSAL = "" Or pID_SUCURSAL = " " Then
                    str_mensajes = str_mensajes + "El campo: " + "pID_SUCURSAL" + ", no acepta valor blanco o espacio. <br>"
                End If
                If pID_SUCURSAL <> "T" Then
                    If pID_SUCURSAL = "0" Then
                        str_mensajes = str_mensajes + "El campo: " + "pID_SUCURSAL" + ", no acepta valor CERO (0). <br>"
                    End If
                End If
                If pID_SUCURSAL <> "T" Then
                    If pID_SUCURSAL.Length > 3 Then
                        str_mensajes = str_mensajes + "El campo: " + "pID_SUCURSAL" + ", supera la longitud permitida. Longitud Permitida: 3.<br>"
                    End If
                End If

            End If

            ' Text fields reverse the numeric test: a value IsNumeric accepts, such as "123", is
            ' refused. Because "0" is numeric, it adds both the text-only message and the zero
            ' message.
            If pTAR_MAIL <> "T" Then
                If pTAR_MAIL = "" Or pTAR_MAIL = " " Then
                    str_mensajes = str_mensajes + "El campo: " + "pTAR_MAIL" + ", no acepta valor blanco o espacio. <br>"
                End If
                If pTAR_MAIL <> "T" Then
                    If IsNumeric(pTAR_MAIL) = True Then
                        str_mensajes = str_mensajes + "El campo: " + "pTAR_MAIL" + ", solo se aceptan valores texto. <br>"
                    End If
                End If
                If pTAR_MAIL <> "T" Then
                    If pTAR_MAIL = "0" Then
                        str_mensajes = str_mensajes + "El campo: " + "pTAR_MAIL" + ", no acepta valor CERO (0). <br>"
                    End If
                End If
                If pTAR_MAIL <> "T" Then
                    ' The limit counts characters: an 81-character address adds the length
                    ' message, and exactly 80 passes.
                    If pTAR_MAIL.Length > 80 Then
                        str_mensajes = str_mensajes + "El campo: " + "pTAR_MAIL" + ", supera la longitud permitida. Longitud Permitida: 80.<br>"
                    End If
                End If

            End If

            ' The card code must be non-numeric text of at most 50 characters, so "12345" is
            ' refused while "A12345" passes.
            If pTAR_CODIGO_TARJETA <> "T" Then
                If pTAR_CODIGO_TARJETA = "" Or pTAR_CODIGO_TARJETA = " " Then
                    str_mensajes = str_mensajes + "El campo: " + "pTAR_CODIGO_TARJETA" + ", no acepta valor blanco o espacio. <br>"
                End If
                If pTAR_CODIGO_TARJETA <> "T" Then
                    If IsNumeric(pTAR_CODIGO_TARJETA) = True Then
                        str_mensajes = str_mensajes + "El campo: " + "pTAR_CODIGO_TARJETA" + ", solo se aceptan valores texto. <br>"
                    End If
                End If
                If pTAR_CODIGO_TARJETA <> "T" Then
                    If pTAR_CODIGO_TARJETA = "0" Then
                        str_mensajes = str_mensajes + "El campo: " + "pTAR_CODIGO_TARJETA" + ", no acepta valor CERO (0). <br>"
                    End If
                End If
                If pTAR_CODIGO_TARJETA <> "T" Then
                    If pTAR_CODIGO_TARJETA.Length > 50 Then
                        str_mensajes = str_mensajes + "El campo: " + "pTAR_CODIGO_TARJETA" + ", supera la longitud permitida. Longitud Permitida: 50.<br>"
                    End If
                End If
            End If

            ' Both default messages follow this pattern with a 150-character limit. A message made
            ' only of digits is refused as non-text.
            If pTAR_MENSAJE_DEFAULT_SMS <> "T" Then
                If pTAR_MENSAJE_DEFAULT_SMS = "" Or pTAR_MENSAJE_DEFAULT_SMS = " " Then
                    str_mensajes = str_mensajes + "El campo: " + "pTAR_MENSAJE_DEFAULT_SMS" + ", no acepta valor blanco o espacio. <br>"
                End If
                If pTAR_MENSAJE_DEFAULT_SMS <> "T" Then
                    If IsNumeric(pTAR_MENSAJE_DEFAULT_SMS) = True Then
                        str_mensajes = str_mensajes + "El campo: " + "pTAR_MENSAJE_DEFAULT_SMS" + ", solo se aceptan valores texto. <br>"
                    End If
                End If
                If pTAR_MENSAJE_DEFAULT_SMS <> "T" Then
                    If pTAR_MENSAJE_DEFAULT_SMS = "0" Then
                        str_mensajes = str_mensajes + "El campo: " + "pTAR_MENSAJE_DEFAULT_SMS" + ", no acepta valor CERO (0). <br>"
                    End If
                End If
                If pTAR_MENSAJE_DEFAULT_SMS <> "T" Then
                    If pTAR_MENSAJE_DEFAULT_SMS.Length > 150 Then
                        str_mensajes = str_mensajes + "El campo: " + "pTAR_MENSAJE_DEFAULT_SMS" + ", supera la longitud permitida. Longitud Permitida: 150.<br>"
                    End If
                End If

            End If

            If pTAR_MENSAJE_DEFAULT_MAIL <> "T" Then
                If pTAR_MENSAJE_DEFAULT_MAIL = "" Or pTAR_MENSAJE_DEFAULT_MAIL = " " Then
                    str_mensajes = str_mensajes + "El campo: " + "pTAR_MENSAJE_DEFAULT_MAIL" + ", no acepta valor blanco o espacio. <br>"
                End If
                If pTAR_MENSAJE_DEFAULT_MAIL <> "T" Then
                    If IsNumeric(pTAR_MENSAJE_DEFAULT_MAIL) = True Then
                        str_mensajes = str_mensajes + "El campo: " + "pTAR_MENSAJE_DEFAULT_MAIL" + ", solo se aceptan valores texto. <br>"
                    End If
                End If
                If pTAR_MENSAJE_DEFAULT_MAIL <> "T" Then
                    If pTAR_MENSAJE_DEFAULT_MAIL = "0" Then
                        str_mensajes = str_mensajes + "El campo: " + "pTAR_MENSAJE_DEFAULT_MAIL" + ", no acepta valor CERO (0). <br>"
                    End If
                End If
                If pTAR_MENSAJE_DEFAULT_MAIL <> "T" Then
                    If pTAR_MENSAJE_DEFAULT_MAIL.Length > 150 Then
                        str_mensajes = str_mensajes + "El campo: " + "pTAR_MENSAJE_DEFAULT_MAIL" + ", supera la longitud permitida. Longitud Permitida: 150.<br>"
                    End If
                End If

            End If

            ' The assignment date is checked like an identifier: digits only, not "0", not
            ' negative and no dot after the first character. This matches the decimal type the
            ' insert sends it as.
            If pTAR_FECHA_ASIGNACION <> "T" Then
                If pTAR_FECHA_ASIGNACION = "" Or pTAR_FECHA_ASIGNACION = " " Then
                    str_mensajes = str_mensajes + "El campo: " + "pTAR_FECHA_ASIGNACION" + ", no acepta valor blanco o espacio. <br>"
                End If
                If pTAR_FECHA_ASIGNACION <> "T" Then
                    If IsNumeric(pTAR_FECHA_ASIGNACION) = False Then
                        str_mensajes = str_mensajes + "El campo: " + "pTAR_FECHA_ASIGNACION" + ", solo se aceptan valores númericos. <br>"
                    End If
                End If
                If pTAR_FECHA_ASIGNACION <> "T" Then
                    If pTAR_FECHA_ASIGNACION = "0" Then
                        str_mensajes = str_mensajes + "El campo: " + "pTAR_FECHA_ASIGNACION" + ", no acepta valor CERO (0). <br>"
                    End If
                End If
                If pTAR_FECHA_ASIGNACION <> "T" Then
                    If Val(pTAR_FECHA_ASIGNACION) < 0 Then
                        str_mensajes = str_mensajes + "El campo: " + "pTAR_FECHA_ASIGNACION" + ", no se aceptan valores negativos. <br>"
                    End If
                End If
                If pTAR_FECHA_ASIGNACION <> "T" Then
                    If pTAR_FECHA_ASIGNACION.IndexOf(".", 0) > 0 Then
                        str_mensajes = str_mensajes + "El campo: " + "pTAR_FECHA_ASIGNACION" + ", no se aceptan valores decimales. <br>"
                    End If
                End If
            End If

            ' The status must be a positive whole number in text. "1" passes, "0" adds the zero
            ' message and "-1" adds the negative one.
            If pIP_STATUS <> "T" Then
                If pIP_STATUS = "" Or pIP_STATUS = " " Then
                    str_mensajes = str_mensajes + "El campo: " + "pIP_STATUS" + ", no acepta valor blanco o espacio. <br>"
                End If
                If pIP_STATUS <> "T" Then
                    If IsNumeric(pIP_STATUS) = False Then
                        str_mensajes = str_mensajes + "El campo: " + "pIP_STATUS" + ", solo se aceptan valores númericos. <br>"
                    End If
                End If
                If pIP_STATUS <> "T" Then
                    If pIP_STATUS = "0" Then
                        str_mensajes = str_mensajes + "El campo: " + "pIP_STATUS" + ", no acepta valor CERO (0). <br>"
                    End If
                End If
                If pIP_STATUS <> "T" Then
                    If Val(pIP_STATUS) < 0 Then
                        str_mensajes = str_mensajes + "El campo: " + "pIP_STATUS" + ", no se aceptan valores negativos. <br>"
                    End If
                End If
                If pIP_STATUS <> "T" Then
                    If pIP_STATUS.IndexOf(".", 0) > 0 Then
                        str_mensajes = str_mensajes + "El campo: " + "pIP_STATUS" + ", no se aceptan valores decimales. <br>"
                    End If
                End If
            End If

            ' Reached only when no check threw; an empty string here is what lets the caller run
            ' the procedure.
            Return str_mensajes

        Catch ex As Exception
            ' Any exception replaces the messages gathered so far with its own text. That text is
            ' still non-empty, so it still blocks the call. A Nothing argument ends here: string
            ' comparisons treat it as empty, but the IndexOf or Length call on it throws at the
            ' latest.
            str_mensajes = ex.Message
            Return str_mensajes
        End Try
    End Function

    ''' <summary>
    ''' Checks the insert values with the same per-field pattern. There is no card identifier, and
    ''' the leaving date has its own set of rules.
    ''' </summary>
    Private Function Validar_Datos_Insert_TBL_TARJETA(pID_TITULAR As String, pID_SUCURSAL As String, pTAR_MAIL As String, pTAR_CODIGO_TARJETA As String, pTAR_MENSAJE_DEFAULT_SMS As String, pTAR_MENSAJE_DEFAULT_MAIL As String, pTAR_FECHA_ASIGNACION As String, pTAR_FECHA_BAJA As String, pIP_USUARIOREGISTRO As String) As String

        Dim str_mensajes As String = ""

        Try

            ' The holder identifier gets the same five numeric checks as in the read validator, so
            ' "T" is the only way to skip them.
            If pID_TITULAR <> "T" Then
                If pID_TITULAR = "" Or pID_TITULAR = " " Then
                    str_mensajes = str_mensajes + "El campo: " + "pID_TITULAR" + ", no acepta valor blanco o espacio. <br>"
                End If
                If pID_TITULAR <> "T" Then
                    If IsNumeric(pID_TITULAR) = False Then
                        str_mensajes = str_mensajes + "El campo: " + "pID_TITULAR" + ", solo se aceptan valores númericos. <br>"
                    End If
                End If
                If pID_TITULAR <> "T" Then
                    If pID_TITULAR = "0" Then
                        str_mensajes = str_mensajes + "El campo: " + "pID_TITULAR" + ", no acepta valor CERO (0). <br>"
                    End If
                End If
                If pID_TITULAR <> "T" Then
                    If Val(pID_TITULAR) < 0 Then
                        str_mensajes = str_mensajes + "El campo: " + "pID_TITULAR" + ", no se aceptan valores negativos. <br>"
                    End If
                End If
                If pID_TITULAR <> "T" Then
                    If pID_TITULAR.IndexOf(".", 0) > 0 Then
                        str_mensajes = str_mensajes + "El campo: " + "pID_TITULAR" + ", no se aceptan valores decimales. <br>"
                    End If
                End If
            End If

            ' The branch, mail, card code and message rules match the read validator, so a value
            ' that passes for one operation also passes for the other.
            If pID_SUCURSAL <> "T" Then
                If pID_SUCURSAL = "" Or pID_SUCURSAL = " " Then
                    str_mensajes = str_mensajes + "El campo: " + "pID_SUCURSAL" + ", no acepta valor blanco o espacio. <br>"
                End If
                If pID_SUCURSAL <> "T" Then
                    If pID_SUCURSAL = "0" Then
                        str_mensajes = str_mensajes + "El campo: " + "pID_SUCURSAL" + ", no acepta valor CERO (0). <br>"
                    End If
                End If
                If pID_SUCURSAL <> "T" Then
                    If pID_SUCURSAL.Length > 3 Then
                        str_mensajes = str_mensajes + "El campo: " + "pID_SUCURSAL" + ", supera la longitud permitida. Longitud Permitida: 3.<br>"
                    End If
                End If

            End If

            If pTAR_MAIL <> "T" Then
                If pTAR_MAIL = "" Or pTAR_MAIL = " " Then
                    str_mensajes = str_mensajes + "El campo: " + "pTAR_MAIL" + ", no acepta valor blanco o espacio. <br>"
                End If
                If pTAR_MAIL <> "T" Then
                    If IsNumeric(pTAR_MAIL) = True Then
                        str_mensajes = str_mensajes + "El campo: " + "pTAR_MAIL" + ", solo se aceptan valores texto. <br>"
                    End If
                End If
                If pTAR_MAIL <> "T" Then
                    If pTAR_MAIL = "0" Then
                        str_mensajes = str_mensajes + "El campo: " + "pTAR_MAIL" + ", no acepta valor CERO (0). <br>"
                    End If
                End If
                If pTAR_MAIL <> "T" Then
                    If pTAR_MAIL.Length > 80 Then
                        str_mensajes = str_mensajes + "El campo: " + "pTAR_MAIL" + ", supera la longitud permitida. Longitud Permitida: 80.<br>"
                    End If
                End If

            End If

            If pTAR_CODIGO_TARJETA <> "T" Then
                If pTAR_CODIGO_TARJETA = "" Or pTAR_CODIGO_TARJETA = " " Then
                    str_mensajes = str_mensajes + "El campo: " + "pTAR_CODIGO_TARJETA" + ", no acepta valor blanco o espacio. <br>"
                End If
                If pTAR_CODIGO_TARJETA <> "T" Then
                    If IsNumeric(pTAR_CODIGO_TARJETA) = True Then
                        str_mensajes = str_mensajes + "El campo: " + "pTAR_CODIGO_TARJETA" + ", solo se aceptan valores texto. <br>"
                    End If
                End If
                If pTAR_CODIGO_TARJETA <> "T" Then
                    If pTAR_CODIGO_TARJETA = "0" Then
                        str_mensajes = str_mensajes + "El campo: " + "pTAR_CODIGO_TARJETA" + ", no acepta valor CERO (0). <br>"
                    End If
                End If
                If pTAR_CODIGO_TARJETA <> "T" Then
                    If pTAR_CODIGO_TARJETA.Length > 50 Then
                        str_mensajes = str_mensajes + "El campo: " + "pTAR_CODIGO_TARJETA" + ", supera la longitud permitida. Longitud Permitida: 50.<br>"
                    End If
                End If

            End If

            If pTAR_MENSAJE_DEFAULT_SMS <> "T" Then
                If pTAR_MENSAJE_DEFAULT_SMS = "" Or pTAR_MENSAJE_DEFAULT_SMS = " " Then
                    str_mensajes = str_mensajes + "El campo: " + "pTAR_MENSAJE_DEFAULT_SMS" + ", no acepta valor blanco o espacio. <br>"
                End If
                If pTAR_MENSAJE_DEFAULT_SMS <> "T" Then
                    If IsNumeric(pTAR_MENSAJE_DEFAULT_SMS) = True Then
                        str_mensajes = str_mensajes + "El campo: " + "pTAR_MENSAJE_DEFAULT_SMS" + ", solo se aceptan valores texto. <br>"
                    End If
                End If
                If pTAR_MENSAJE_DEFAULT_SMS <> "T" Then
                    If pTAR_MENSAJE_DEFAULT_SMS = "0" Then
                        str_mensajes = str_mensajes + "El campo: " + "pTAR_MENSAJE_DEFAULT_SMS" + ", no acepta valor CERO (0). <br>"
                    End If
                End If
                If pTAR_MENSAJE_DEFAULT_SMS <> "T" Then
                    If pTAR_MENSAJE_DEFAULT_SMS.Length > 150 Then
                        str_mensajes = str_mensajes + "El campo: " + "pTAR_MENSAJE_DEFAULT_SMS" + ", supera la longitud permitida. Longitud Permitida: 150.<br>"
                    End If
                End If

            End If

            If pTAR_MENSAJE_DEFAULT_MAIL <> "T" Then
                If pTAR_MENSAJE_DEFAULT_MAIL = "" Or pTAR_MENSAJE_DEFAULT_MAIL = " " Then
                    str_mensajes = str_mensajes + "El campo: " + "pTAR_MENSAJE_DEFAULT_MAIL" + ", no acepta valor blanco o espacio. <br>"
                End If
                If pTAR_MENSAJE_DEFAULT_MAIL <> "T" Then
                    If IsNumeric(pTAR_MENSAJE_DEFAULT_MAIL) = True Then
                        str_mensajes = str_mensajes + "El campo: " + "pTAR_MENSAJE_DEFAULT_MAIL" + ", solo se aceptan valores texto. <br>"
                    End If
                End If
                If pTAR_MENSAJE_DEFAULT_MAIL <> "T" Then
                    If pTAR_MENSAJE_DEFAULT_MAIL = "0" Then
                        str_mensajes = str_mensajes + "El campo: " + "pTAR_MENSAJE_DEFAULT_MAIL" + ", no acepta valor CERO (0). <br>"
                    End If
                End If
                If pTAR_MENSAJE_DEFAULT_MAIL <> "T" Then
                    If pTAR_MENSAJE_DEFAULT_MAIL.Length > 150 Then
                        str_mensajes = str_mensajes + "El campo: " + "pTAR_MENSAJE_DEFAULT_MAIL" + ", supera la longitud permitida. Longitud Permitida: 150.<br>"
                    End If
                End If

            End If

            ' The assignment date gets the identifier-style rules, so "20" passes and "20.5" is
            ' refused for its dot at position 2.
            If pTAR_FECHA_ASIGNACION <> "T" Then
                If pTAR_FECHA_ASIGNACION = "" Or pTAR_FECHA_ASIGNACION = " " Then
                    str_mensajes = str_mensajes + "El campo: " + "pTAR_FECHA_ASIGNACION" + ", no acepta valor blanco o espacio. <br>"
                End If
                If pTAR_FECHA_ASIGNACION <> "T" Then
                    If IsNumeric(pTAR_FECHA_ASIGNACION) = False Then
                        str_mensajes = str_mensajes + "El campo: " + "pTAR_FECHA_ASIGNACION" + ", solo se aceptan valores númericos. <br>"
                    End If
                End If
                If pTAR_FECHA_ASIGNACION <> "T" Then
                    If pTAR_FECHA_ASIGNACION = "0" Then
                        str_mensajes = str_mensajes + "El campo: " + "pTAR_FECHA_ASIGNACION" + ", no acepta valor CERO (0). <br>"
                    End If
                End If
                If pTAR_FECHA_ASIGNACION <> "T" Then
                    If Val(pTAR_FECHA_ASIGNACION) < 0 Then
                        str_mensajes = str_mensajes + "El campo: " + "pTAR_FECHA_ASIGNACION" + ", no se aceptan valores negativos. <br>"
                    End If
                End If
                If pTAR_FECHA_ASIGNACION <> "T" Then
                    If pTAR_FECHA_ASIGNACION.IndexOf(".", 0) > 0 Then
                        str_mensajes = str_mensajes + "El campo: " + "pTAR_FECHA_ASIGNACION" + ", no se aceptan valores decimales. <br>"
                    End If
                End If

            End If

            ' The leaving date repeats the assignment date's checks except the zero test. "0"
            ' passes here, while "" is still refused as both blank and non-numeric.
            If pTAR_FECHA_BAJA <> "T" Then
                If pTAR_FECHA_BAJA = "" Or pTAR_FECHA_BAJA = " " Then
                    str_mensajes = str_mensajes + "El campo: " + "pTAR_FECHA_BAJA" + ", no acepta valor blanco o espacio. <br>"
                End If
                If pTAR_FECHA_BAJA <> "T" Then
                    If IsNumeric(pTAR_FECHA_BAJA) = False Then
                        str_mensajes = str_mensajes + "El campo: " + "pTAR_FECHA_BAJA" + ", solo se aceptan valores númericos. <br>"
                    End If
                End If

                If pTAR_FECHA_BAJA <> "T" Then
                    If Val(pTAR_FECHA_BAJA) < 0 Then
                        str_mensajes = str_mensajes + "El campo: " + "pTAR_FECHA_BAJA" + ", no se aceptan valores negativos. <br>"
                    End If
                End If

                If pTAR_FECHA_BAJA <> "T" Then
                    If pTAR_FECHA_BAJA.IndexOf(".", 0) > 0 Then
                        str_mensajes = str_mensajes + "El campo: " + "pTAR_FECHA_BAJA" + ", no se aceptan valores decimales. <br>"
                    End If
                End If
            End If

            ' The registering user must be non-numeric text of at most 30 characters; "0" adds
            ' both the text-only and the zero message.
            If pIP_USUARIOREGISTRO <> "T" Then
                If pIP_USUARIOREGISTRO = "" Or pIP_USUARIOREGISTRO = " " Then
                    str_mensajes = str_mensajes + "El campo: " + "pIP_USUARIOREGISTRO" + ", no acepta valor blanco o espacio. <br>"
                End If
                If pIP_USUARIOREGISTRO <> "T" Then
                    If IsNumeric(pIP_USUARIOREGISTRO) = True Then
                        str_mensajes = str_mensajes + "El campo: " + "pIP_USUARIOREGISTRO" + ", solo se aceptan valores texto. <br>"
                    End If
                End If
                If pIP_USUARIOREGISTRO <> "T" Then
                    If pIP_USUARIOREGISTRO = "0" Then
                        str_mensajes = str_mensajes + "El campo: " + "pIP_USUARIOREGISTRO" + ", no acepta valor CERO (0). <br>"
                    End If
                End If
                If pIP_USUARIOREGISTRO <> "T" Then
                    If pIP_USUARIOREGISTRO.Length > 30 Then
                        str_mensajes = str_mensajes + "El campo: " + "pIP_USUARIOREGISTRO" + ", supera la longitud permitida. Longitud Permitida: 30.<br>"
                    End If
                End If

            End If


            ' An empty string means every field either passed or was skipped with "T".
            Return str_mensajes

        Catch ex As Exception
            str_mensajes = ex.Message
            Return str_mensajes
        End Try
    End Function

    ''' <summary>
    ''' Checks the full update: identifier, holder, branch, contact fields, assignment date, user
    ''' and status, each with the same rules as in the other validators. The leaving date is
    ''' received but has no block, so any text for it passes.
    ''' </summary>
    Private Function Validar_Datos_Update_TBL_TARJETA(pID_TARJETA As String, pID_TITULAR As String, pID_SUCURSAL As String, pTAR_MAIL As String, pTAR_CODIGO_TARJETA As String, pTAR_MENSAJE_DEFAULT_SMS As String, pTAR_MENSAJE_DEFAULT_MAIL As String, pTAR_FECHA_ASIGNACION As String, pTAR_FECHA_BAJA As String, pIP_USUARIOREGISTRO As String, pIP_STATUS As String) As String

        Dim str_mensajes As String = ""

        Try

            ' The card identifier gets the same five numeric checks as in the read validator, so
            ' "T" is the only way to send a non-numeric value for it.
            If pID_TARJETA <> "T" Then
                If pID_TARJETA = "" Or pID_TARJETA = " " Then
                    str_mensajes = str_mensajes + "El campo: " + "pID_TARJETA" + ", no acepta valor blanco o espacio. <br>"
                End If
                If pID_TARJETA <> "T" Then
                    If IsNumeric(pID_TARJETA) = False Then
                        str_mensajes = str_mensajes + "El campo: " + "pID_TARJETA" + ", solo se aceptan valores númericos. <br>"
                    End If
                End If
                If pID_TARJETA <> "T" Then
                    If pID_TARJETA = "0" Then
                        str_mensajes = str_mensajes + "El campo: " + "pID_TARJETA" + ", no acepta valor CERO (0). <br>"
                    End If
                End If
                If pID_TARJETA <> "T" Then
                    If Val(pID_TARJETA) < 0 Then
                        str_mensajes = str_mensajes + "El campo: " + "pID_TARJETA" + ", no se aceptan valores negativos. <br>"
                    End If
                End If
                If pID_TARJETA <> "T" Then
                    If pID_TARJETA.IndexOf(".", 0) > 0 Then
                        str_mensajes = str_mensajes + "El campo: " + "pID_TARJETA" + ", no se aceptan valores decimales. <br>"
                    End If
                End If
            End If

            ' Holder and branch repeat their read-validator rules unchanged.
            If pID_TITULAR <> "T" Then
                If pID_TITULAR = "" Or pID_TITULAR = " " Then
                    str_mensajes = str_mensajes + "El campo: " + "pID_TITULAR" + ", no acepta valor blanco o espacio. <br>"
                End If
                If pID_TITULAR <> "T" Then
                    If IsNumeric(pID_TITULAR) = False Then
                        str_mensajes = str_mensajes + "El campo: " + "pID_TITULAR" + ", solo se aceptan valores númericos. <br>"
                    End If
                End If
                If pID_TITULAR <> "T" Then
                    If pID_TITULAR = "0" Then
                        str_mensajes = str_mensajes + "El campo: " + "pID_TITULAR" + ", no acepta valor CERO (0). <br>"
                    End If
                End If
                If pID_TITULAR <> "T" Then
                    If Val(pID_TITULAR) < 0 Then
                        str_mensajes = str_mensajes + "El campo: " + "pID_TITULAR" + ", no se aceptan valores negativos. <br>"
                    End If
                End If
                If pID_TITULAR <> "T" Then
                    If pID_TITULAR.IndexOf(".", 0) > 0 Then
                        str_mensajes = str_mensajes + "El campo: " + "pID_TITULAR" + ", no se aceptan valores decimales. <br>"
                    End If
                End If
            End If

            If pID_SUCURSAL <> "T" Then
                If pID_SUCURSAL = "" Or pID_SUCURSAL = " " Then
                    str_mensajes = str_mensajes + "El campo: " + "pID_SUCURSAL" + ", no acepta valor blanco o espacio. <br>"
                End If
                If pID_SUCURSAL <> "T" Then
                    If pID_SUCURSAL = "0" Then
                        str_mensajes = str_mensajes + "El campo: " + "pID_SUCURSAL" + ", no acepta valor CERO (0). <br>"
                    End If
                End If
                If pID_SUCURSAL <> "T" Then
                    If pID_SUCURSAL.Length > 3 Then
                        str_mensajes = str_mensajes + "El campo: " + "pID_SUCURSAL" + ", supera la longitud permitida. Longitud Permitida: 3.<br>"
                    End If
                End If

            End If

            If pTAR_MAIL <> "T" Then
                If pTAR_MAIL = "" Or pTAR_MAIL = " " Then
                    str_mensajes = str_mensajes + "El campo: " + "pTAR_MAIL" + ", no acepta valor blanco o espacio. <br>"
                End If
                If pTAR_MAIL <> "T" Then
                    If IsNumeric(pTAR_MAIL) = True Then
                        str_mensajes = str_mensajes + "El campo: " + "pTAR_MAIL" + ", solo se aceptan valores texto. <br>"
                    End If
                End If
                If pTAR_MAIL <> "T" Then
                    If pTAR_MAIL = "0" Then
                        str_mensajes = str_mensajes + "El campo: " + "pTAR_MAIL" + ", no acepta valor CERO (0). <br>"
                    End If
                End If
                If pTAR_MAIL <> "T" Then
                    If pTAR_MAIL.Length > 80 Then
                        str_mensajes = str_mensajes + "El campo: " + "pTAR_MAIL" + ", supera la longitud permitida. Longitud Permitida: 80.<br>"
                    End If
                End If

            End If

            If pTAR_CODIGO_TARJETA <> "T" Then
                If pTAR_CODIGO_TARJETA = "" Or pTAR_CODIGO_TARJETA = " " Then
                    str_mensajes = str_mensajes + "El campo: " + "pTAR_CODIGO_TARJETA" + ", no acepta valor blanco o espacio. <br>"
                End If
                If pTAR_CODIGO_TARJETA <> "T" Then
                    If IsNumeric(pTAR_CODIGO_TARJETA) = True Then
                        str_mensajes = str_mensajes + "El campo: " + "pTAR_CODIGO_TARJETA" + ", solo se aceptan valores texto. <br>"
                    End If
                End If
                If pTAR_CODIGO_TARJETA <> "T" Then
                    If pTAR_CODIGO_TARJETA = "0" Then
                        str_mensajes = str_mensajes + "El campo: " + "pTAR_CODIGO_TARJETA" + ", no acepta valor CERO (0). <br>"
                    End If
                End If
                If pTAR_CODIGO_TARJETA <> "T" Then
                    If pTAR_CODIGO_TARJETA.Length > 50 Then
                        str_mensajes = str_mensajes + "El campo: " + "pTAR_CODIGO_TARJETA" + ", supera la longitud permitida. Longitud Permitida: 50.<br>"
                    End If
                End If
            End If

            If pTAR_MENSAJE_DEFAULT_SMS <> "T" Then
                If pTAR_MENSAJE_DEFAULT_SMS = "" Or pTAR_MENSAJE_DEFAULT_SMS = " " Then
                    str_mensajes = str_mensajes + "El campo: " + "pTAR_MENSAJE_DEFAULT_SMS" + ", no acepta valor blanco o espacio. <br>"
                End If
                If pTAR_MENSAJE_DEFAULT_SMS <> "T" Then
                    If IsNumeric(pTAR_MENSAJE_DEFAULT_SMS) = True Then
                        str_mensajes = str_mensajes + "El campo: " + "pTAR_MENSAJE_DEFAULT_SMS" + ", solo se aceptan valores texto. <br>"
                    End If
                End If
                If pTAR_MENSAJE_DEFAULT_SMS <> "T" Then
                    If pTAR_MENSAJE_DEFAULT_SMS = "0" Then
                        str_mensajes = str_mensajes + "El campo: " + "pTAR_MENSAJE_DEFAULT_SMS" + ", no acepta valor CERO (0). <br>"
                    End If
                End If
                If pTAR_MENSAJE_DEFAULT_SMS <> "T" Then
                    If pTAR_MENSAJE_DEFAULT_SMS.Length > 150 Then
                        str_mensajes = str_mensajes + "El campo: " + "pTAR_MENSAJE_DEFAULT_SMS" + ", supera la longitud permitida. Longitud Permitida: 150.<br>"
                    End If
                End If

            End If

            If pTAR_MENSAJE_DEFAULT_MAIL <> "T" Then
                If pTAR_MENSAJE_DEFAULT_MAIL = "" Or pTAR_MENSAJE_DEFAULT_MAIL = " " Then
                    str_mensajes = str_mensajes + "El campo: " + "pTAR_MENSAJE_DEFAULT_MAIL" + ", no acepta valor blanco o espacio. <br>"
                End If
                If pTAR_MENSAJE_DEFAULT_MAIL <> "T" Then
                    If IsNumeric(pTAR_MENSAJE_DEFAULT_MAIL) = True Then
                        str_mensajes = str_mensajes + "El campo: " + "pTAR_MENSAJE_DEFAULT_MAIL" + ", solo se aceptan valores texto. <br>"
                    End If
                End If
                If pTAR_MENSAJE_DEFAULT_MAIL <> "T" Then
                    If pTAR_MENSAJE_DEFAULT_MAIL = "0" Then
                        str_mensajes = str_mensajes + "El campo: " + "pTAR_MENSAJE_DEFAULT_MAIL" + ", no acepta valor CERO (0). <br>"
                    End If
                End If
                If pTAR_MENSAJE_DEFAULT_MAIL <> "T" Then
                    If pTAR_MENSAJE_DEFAULT_MAIL.Length > 150 Then
                        str_mensajes = str_mensajes + "El campo: " + "pTAR_MENSAJE_DEFAULT_MAIL" + ", supera la longitud permitida. Longitud Permitida: 150.<br>"
                    End If
                End If

            End If

            If pTAR_FECHA_ASIGNACION <> "T" Then
                If pTAR_FECHA_ASIGNACION = "" Or pTAR_FECHA_ASIGNACION = " " Then
                    str_mensajes = str_mensajes + "El campo: " + "pTAR_FECHA_ASIGNACION" + ", no acepta valor blanco o espacio. <br>"
                End If
                If pTAR_FECHA_ASIGNACION <> "T" Then
                    If IsNumeric(pTAR_FECHA_ASIGNACION) = False Then
                        str_mensajes = str_mensajes + "El campo: " + "pTAR_FECHA_ASIGNACION" + ", solo se aceptan valores númericos. <br>"
                    End If
                End If
                If pTAR_FECHA_ASIGNACION <> "T" Then
                    If pTAR_FECHA_ASIGNACION = "0" Then
                        str_mensajes = str_mensajes + "El campo: " + "pTAR_FECHA_ASIGNACION" + ", no acepta valor CERO (0). <br>"
                    End If
                End If
                If pTAR_FECHA_ASIGNACION <> "T" Then
                    If Val(pTAR_FECHA_ASIGNACION) < 0 Then
                        str_mensajes = str_mensajes + "El campo: " + "pTAR_FECHA_ASIGNACION" + ", no se aceptan valores negativos. <br>"
                    End If
                End If
                If pTAR_FECHA_ASIGNACION <> "T" Then
                    If pTAR_FECHA_ASIGNACION.IndexOf(".", 0) > 0 Then
                        str_mensajes = str_mensajes + "El campo: " + "pTAR_FECHA_ASIGNACION" + ", no se aceptan valores decimales. <br>"
                    End If
                End If
            End If

            ' The user field gets the insert's rules: non-numeric text, not "0", at most 30
            ' characters.
            If pIP_USUARIOREGISTRO <> "T" Then
                If pIP_USUARIOREGISTRO = "" Or pIP_USUARIOREGISTRO = " " Then
                    str_mensajes = str_mensajes + "El campo: " + "pIP_USUARIOREGISTRO" + ", no acepta valor blanco o espacio. <br>"
                End If
                If pIP_USUARIOREGISTRO <> "T" Then
                    If IsNumeric(pIP_USUARIOREGISTRO) = True Then
                        str_mensajes = str_mensajes + "El campo: " + "pIP_USUARIOREGISTRO" + ", solo se aceptan valores texto. <br>"
                    End If
                End If
                If pIP_USUARIOREGISTRO <> "T" Then
                    If pIP_USUARIOREGISTRO = "0" Then
                        str_mensajes = str_mensajes + "El campo: " + "pIP_USUARIOREGISTRO" + ", no acepta valor CERO (0). <br>"
                    End If
                End If
                If pIP_USUARIOREGISTRO <> "T" Then
                    If pIP_USUARIOREGISTRO.Length > 30 Then
                        str_mensajes = str_mensajes + "El campo: " + "pIP_USUARIOREGISTRO" + ", supera la longitud permitida. Longitud Permitida: 30.<br>"
                    End If
                End If
            End If

            ' Status closes the checks with the positive whole number rule. "2.0" passes IsNumeric
            ' and the sign test but fails on the dot at position 1.
            If pIP_STATUS <> "T" Then
                If pIP_STATUS = "" Or pIP_STATUS = " " Then
                    str_mensajes = str_mensajes + "El campo: " + "pIP_STATUS" + ", no acepta valor blanco o espacio. <br>"
                End If
                If pIP_STATUS <> "T" Then
                    If IsNumeric(pIP_STATUS) = False Then
                        str_mensajes = str_mensajes + "El campo: " + "pIP_STATUS" + ", solo se aceptan valores númericos. <br>"
                    End If
                End If
                If pIP_STATUS <> "T" Then
                    If pIP_STATUS = "0" Then
                        str_mensajes = str_mensajes + "El campo: " + "pIP_STATUS" + ", no acepta valor CERO (0). <br>"
                    End If
                End If
                If pIP_STATUS <> "T" Then
                    If Val(pIP_STATUS) < 0 Then
                        str_mensajes = str_mensajes + "El campo: " + "pIP_STATUS" + ", no se aceptan valores negativos. <br>"
                    End If
                End If
                If pIP_STATUS <> "T" Then
                    If pIP_STATUS.IndexOf(".", 0) > 0 Then
                        str_mensajes = str_mensajes + "El campo: " + "pIP_STATUS" + ", no se aceptan valores decimales. <br>"
                    End If
                End If
            End If

            ' Messages come back in field order, each one ending with a <br> tag.
            Return str_mensajes

        Catch ex As Exception
            str_mensajes = ex.Message
            Return str_mensajes
        End Try
    End Function

    ''' <summary>
    ''' Checks only the three values the status update sends, using the identifier, user and status
    ''' rules shared with the full update.
    ''' </summary>
    Private Function Validar_Datos_Update_Sts_TBL_TARJETA(pID_TARJETA As String, pIP_USUARIOREGISTRO As String, pIP_STATUS As String) As String

        Dim str_mensajes As String = ""

        Try

            ' Card identifier: blank, non-numeric, "0", negative and dotted values each add their
            ' own message.
            If pID_TARJETA <> "T" Then
                If pID_TARJETA = "" Or pID_TARJETA = " " Then
                    str_mensajes = str_mensajes + "El campo: " + "pID_TARJETA" + ", no acepta valor blanco o espacio. <br>"
                End If
                If pID_TARJETA <> "T" Then
                    If IsNumeric(pID_TARJETA) = False Then
                        str_mensajes = str_mensajes + "El campo: " + "pID_TARJETA" + ", solo se aceptan valores númericos. <br>"
                    End If
                End If
                If pID_TARJETA <> "T" Then
                    If pID_TARJETA = "0" Then
                        str_mensajes = str_mensajes + "El campo: " + "pID_TARJETA" + ", no acepta valor CERO (0). <br>"
                    End If
                End If
                If pID_TARJETA <> "T" Then
                    If Val(pID_TARJETA) < 0 Then
                        str_mensajes = str_mensajes + "El campo: " + "pID_TARJETA" + ", no se aceptan valores negativos. <br>"
                    End If
                End If
                If pID_TARJETA <> "T" Then
                    If pID_TARJETA.IndexOf(".", 0) > 0 Then
                        str_mensajes = str_mensajes + "El campo: " + "pID_TARJETA" + ", no se aceptan valores decimales. <br>"
                    End If
                End If
            End If

            ' The user rules match the full update, so a user name longer than 30 characters
            ' blocks a status change as well.
            If pIP_USUARIOREGISTRO <> "T" Then
                If pIP_USUARIOREGISTRO = "" Or pIP_USUARIOREGISTRO = " " Then
                    str_mensajes = str_mensajes + "El campo: " + "pIP_USUARIOREGISTRO" + ", no acepta valor blanco o espacio. <br>"
                End If
                If pIP_USUARIOREGISTRO <> "T" Then
                    If IsNumeric(pIP_USUARIOREGISTRO) = True Then
                        str_mensajes = str_mensajes + "El campo: " + "pIP_USUARIOREGISTRO" + ", solo se aceptan valores texto. <br>"
                    End If
                End If
                If pIP_USUARIOREGISTRO <> "T" Then
                    If pIP_USUARIOREGISTRO = "0" Then
                        str_mensajes = str_mensajes + "El campo: " + "pIP_USUARIOREGISTRO" + ", no acepta valor CERO (0). <br>"
                    End If
                End If
                If pIP_USUARIOREGISTRO <> "T" Then
                    If pIP_USUARIOREGISTRO.Length > 30 Then
                        str_mensajes = str_mensajes + "El campo: " + "pIP_USUARIOREGISTRO" + ", supera la longitud permitida. Longitud Permitida: 30.<br>"
                    End If
                End If
            End If

            ' Status has the same positive whole number rule here, so a status update cannot set
            ' "0".
            If pIP_STATUS <> "T" Then
                If pIP_STATUS = "" Or pIP_STATUS = " " Then
                    str_mensajes = str_mensajes + "El campo: " + "pIP_STATUS" + ", no acepta valor blanco o espacio. <br>"
                End If
                If pIP_STATUS <> "T" Then
                    If IsNumeric(pIP_STATUS) = False Then
                        str_mensajes = str_mensajes + "El campo: " + "pIP_STATUS" + ", solo se aceptan valores númericos. <br>"
                    End If
                End If
                If pIP_STATUS <> "T" Then
                    If pIP_STATUS = "0" Then
                        str_mensajes = str_mensajes + "El campo: " + "pIP_STATUS" + ", no acepta valor CERO (0). <br>"
                    End If
                End If
                If pIP_STATUS <> "T" Then
                    If Val(pIP_STATUS) < 0 Then
                        str_mensajes = str_mensajes + "El campo: " + "pIP_STATUS" + ", no se aceptan valores negativos. <br>"
                    End If
                End If
                If pIP_STATUS <> "T" Then
                    If pIP_STATUS.IndexOf(".", 0) > 0 Then
                        str_mensajes = str_mensajes + "El campo: " + "pIP_STATUS" + ", no se aceptan valores decimales. <br>"
                    End If
                End If
            End If

            Return str_mensajes

        Catch ex As Exception
            str_mensajes = ex.Message
            Return str_mensajes
        End Try
    End Function

    ''' <summary>
    ''' Stores a QR code against a card and returns the DataSet from EjecutaQuerySQL, or an error
    ''' DataSet, with the same validate-then-call flow as the other updates.
    ''' </summary>
    Public Function F_SET_UPDATE_TBL_TARJETA_QR(pID_TARJETA As String, pTAR_CODIGO_TARJETA As String, pTAR_CODIGO_QR As String, pIP_USUARIOREGISTRO As String, str_NombreDataBase As String) As DataSet

        Dim ds As DataSet = New DataSet
        Dim str_mensajes As String
        ' Only three of the four values are checked. pIP_USUARIOREGISTRO is sent without
        ' validation, so it may be empty or longer than the 30 characters allowed elsewhere.
        str_mensajes = Validar_Datos_Update_TBL_TARJETA_QR(pID_TARJETA, pTAR_CODIGO_TARJETA, pTAR_CODIGO_QR)

        If str_mensajes = "" Then
            Try

                ' The order is card, card code, QR code, user, and each value is quoted with its
                ' quotes doubled.
                str_cadenaSQL = "SP_SET_UPDATE_TBL_TARJETA_QR '" & Replace(pID_TARJETA, "'", "''") & "', '" & Replace(pTAR_CODIGO_TARJETA, "'", "''") & "', '" & Replace(pTAR_CODIGO_QR, "'", "''") & "', '" & Replace(pIP_USUARIOREGISTRO, "'", "''") & "'"
                ds = EjecutaQuerySQL(str_cadenaSQL, str_NombreDataBase)

                Return ds

            Catch ex As Exception
                str_mensaje = ex.Message

                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        Else
            Return FG_Validaciones.CreaDataSetError("0", str_mensajes)
        End If

    End Function

    ''' <summary>
    ''' Checks the card identifier as a positive whole number and both codes as text that is not
    ''' blank, not "0" and at most 50 characters.
    ''' </summary>
    Private Function Validar_Datos_Update_TBL_TARJETA_QR(pID_TARJETA As String, pTAR_CODIGO_TARJETA As String, pTAR_CODIGO_QR As String) As String

        Dim str_mensajes As String = ""

        Try

            ' The card identifier gets the same five numeric checks as in the other validators.
            If pID_TARJETA <> "T" Then
                If pID_TARJETA = "" Or pID_TARJETA = " " Then
                    str_mensajes = str_mensajes + "El campo: " + "pID_TARJETA" + ", no acepta valor blanco o espacio. <br>"
                End If
                If pID_TARJETA <> "T" Then
                    If IsNumeric(pID_TARJETA) = False Then
                        str_mensajes = str_mensajes + "El campo: " + "pID_TARJETA" + ", solo se aceptan valores númericos. <br>"
                    End If
                End If
                If pID_TARJETA <> "T" Then
                    If pID_TARJETA = "0" Then
                        str_mensajes = str_mensajes + "El campo: " + "pID_TARJETA" + ", no acepta valor CERO (0). <br>"
                    End If
                End If
                If pID_TARJETA <> "T" Then
                    If Val(pID_TARJETA) < 0 Then
                        str_mensajes = str_mensajes + "El campo: " + "pID_TARJETA" + ", no se aceptan valores negativos. <br>"
                    End If
                End If
                If pID_TARJETA <> "T" Then
                    If pID_TARJETA.IndexOf(".", 0) > 0 Then
                        str_mensajes = str_mensajes + "El campo: " + "pID_TARJETA" + ", no se aceptan valores decimales. <br>"
                    End If
                End If
            End If
            ' Unlike the other validators, the card code here has no non-numeric test, so an
            ' all-digit code such as "12345" passes.
            If pTAR_CODIGO_TARJETA <> "T" Then
                If pTAR_CODIGO_TARJETA = "" Or pTAR_CODIGO_TARJETA = " " Then
                    str_mensajes = str_mensajes + "El campo: " + "pTAR_CODIGO_TARJETA" + ", no acepta valor blanco o espacio. <br>"
                End If
                If pTAR_CODIGO_TARJETA <> "T" Then
                    If pTAR_CODIGO_TARJETA = "0" Then
                        str_mensajes = str_mensajes + "El campo: " + "pTAR_CODIGO_TARJETA" + ", no acepta valor CERO (0). <br>"
                    End If
                End If
                If pTAR_CODIGO_TARJETA <> "T" Then
                    If pTAR_CODIGO_TARJETA.Length > 50 Then
                        str_mensajes = str_mensajes + "El campo: " + "pTAR_CODIGO_TARJETA" + ", supera la longitud permitida. Longitud Permitida: 50.<br>"
                    End If
                End If
            End If
            ' The QR code must not be numeric, so a QR value made only of digits is refused even
            ' when it is within 50 characters.
            If pTAR_CODIGO_QR <> "T" Then
                If pTAR_CODIGO_QR = "" Or pTAR_CODIGO_QR = " " Then
                    str_mensajes = str_mensajes + "El campo: " + "pTAR_CODIGO_QR" + ", no acepta valor blanco o espacio. <br>"
                End If
                If pTAR_CODIGO_QR <> "T" Then
                    If IsNumeric(pTAR_CODIGO_QR) = True Then
                        str_mensajes = str_mensajes + "El campo: " + "pTAR_CODIGO_QR" + ", solo se aceptan valores texto. <br>"
                    End If
                End If
                If pTAR_CODIGO_QR <> "T" Then
                    If pTAR_CODIGO_QR = "0" Then
                        str_mensajes = str_mensajes + "El campo: " + "pTAR_CODIGO_QR" + ", no acepta valor CERO (0). <br>"
                    End If
                End If
                If pTAR_CODIGO_QR <> "T" Then
                    If pTAR_CODIGO_QR.Length > 50 Then
                        str_mensajes = str_mensajes + "El campo: " + "pTAR_CODIGO_QR" + ", supera la longitud permitida. Longitud Permitida: 50.<br>"
                    End If
                End If
            End If
            Return str_mensajes

        Catch ex As Exception
            str_mensajes = ex.Message
            Return str_mensajes
        End Try
    End Function

    ''' <summary>
    ''' Reads a card's data for a holder and card pair and returns the DataSet from TraeDataSetSQL,
    ''' or an error DataSet.
    ''' </summary>
    Public Function F_SP_GET_DATOS_TARJETA(pID_TITULAR As String, pID_TARJETA As String, str_NombreDataBase As String) As DataSet

        Dim ds As DataSet = New DataSet
        Dim str_mensajes As String
        str_mensajes = Validar_Datos_SP_GET_DATOS_TARJETA(pID_TITULAR, pID_TARJETA)

        If str_mensajes = "" Then
            Try

                ' The holder goes first, then the card, following the method's parameter order
                ' rather than the card-first order of the other calls.
                str_cadenaSQL = "SP_GET_DATOS_TARJETA '" & Replace(pID_TITULAR, "'", "''") & "', '" & Replace(pID_TARJETA, "'", "''") & "'"
                ds = TraeDataSetSQL(str_cadenaSQL, str_NombreDataBase)

                Return ds

            Catch ex As Exception
                str_mensaje = ex.Message

                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        Else
            Return FG_Validaciones.CreaDataSetError("0", str_mensajes)
        End If

    End Function

    Private Function Validar_Datos_SP_GET_DATOS_TARJETA(pID_TITULAR As String, pID_TARJETA As String) As String

        Dim str_mensajes As String = ""

        Try

            ' The holder gets the full five numeric checks, so "abc", "0", "-3" and "4.5" are each
            ' refused.
            If pID_TITULAR <> "T" Then
                If pID_TITULAR = "" Or pID_TITULAR = " " Then
                    str_mensajes = str_mensajes + "El campo: " + "p" + "@ID_TITULAR" + ", no acepta valor blanco o espacio. <br>"
                End If
                If pID_TITULAR <> "T" Then
                    If IsNumeric(pID_TITULAR) = False Then
                        str_mensajes = str_mensajes + "El campo: " + "p" + "@ID_TITULAR" + ", solo se aceptan valores númericos. <br>"
                    End If
                End If
                If pID_TITULAR <> "T" Then
                    If pID_TITULAR = "0" Then
                        str_mensajes = str_mensajes + "El campo: " + "p" + "@ID_TITULAR" + ", no acepta valor CERO (0). <br>"
                    End If
                End If
                If pID_TITULAR <> "T" Then
                    If Val(pID_TITULAR) < 0 Then
                        str_mensajes = str_mensajes + "El campo: " + "p" + "@ID_TITULAR" + ", no se aceptan valores negativos. <br>"
                    End If
                End If
                If pID_TITULAR <> "T" Then
                    If pID_TITULAR.IndexOf(".", 0) > 0 Then
                        str_mensajes = str_mensajes + "El campo: " + "p" + "@ID_TITULAR" + ", no se aceptan valores decimales. <br>"
                    End If
                End If
            End If
            ' The card identifier here gets only the blank, zero and dot checks. "abc" and "-3"
            ' both pass, while "0" and "4.5" are refused.
            If pID_TARJETA <> "T" Then
                If pID_TARJETA = "" Or pID_TARJETA = " " Then
                    str_mensajes = str_mensajes + "El campo: " + "p" + "@ID_TARJETA" + ", no acepta valor blanco o espacio. <br>"
                End If
                If pID_TARJETA <> "T" Then
                    If pID_TARJETA = "0" Then
                        str_mensajes = str_mensajes + "El campo: " + "p" + "@ID_TARJETA" + ", no acepta valor CERO (0). <br>"
                    End If
                End If
                If pID_TARJETA <> "T" Then
                    If pID_TARJETA.IndexOf(".", 0) > 0 Then
                        str_mensajes = str_mensajes + "El campo: " + "p" + "@ID_TARJETA" + ", no se aceptan valores decimales. <br>"
                    End If
                End If
            End If

            Return str_mensajes

        Catch ex As Exception
            str_mensajes = ex.Message
            Return str_mensajes
        End Try
    End Function
    ''' <summary>
    ''' Sends one field change for a card: the field identifier, its new value and the user go to
    ''' the procedure as quoted text. No validator runs, so empty or "T" values pass through as they
    ''' are. Only exceptions from the call come back as an error DataSet.
    ''' </summary>
    Public Function F_SET_UPDATE_Campos_TBL_TARJETA(pIdTarjeta As String, pCampo As String, pValorCampo As String, pUsuario As String, str_NombreDataBase As String) As DataSet

        Dim ds As DataSet = New DataSet

        Try

            ' pCampo travels as a quoted value like the others, so what it refers to, and whether
            ' it is accepted, is settled by the procedure and not by this code.
            str_cadenaSQL = "SP_SET_UPDATE_Campos_TBL_TARJETA '" & Replace(pIdTarjeta, "'", "''") & "', '" & Replace(pCampo, "'", "''") & "', '" & Replace(pValorCampo, "'", "''") & "', '" & Replace(pUsuario, "'", "''") & "'"
            ds = EjecutaQuerySQL(str_cadenaSQL, str_NombreDataBase)

            Return ds

        Catch ex As Exception
            ' As in the other methods, the exception text is stored in the outside str_mensaje
            ' before it is wrapped.
            str_mensaje = ex.Message

            Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
        End Try
    End Function
End Class
