' Reads, inserts, updates and changes the status of TBL_IMAGENES_PROMO rows through stored
' procedures, with one public function per operation. Each public function first calls its
' matching private validator, which returns "" when no check fires or a list of messages joined by
' "<br>" otherwise; the database is reached only on "". The read, update and status paths build a
' procedure-call text in str_cadenaSQL with single quotes doubled, while insert uses a SqlCommand
' with typed parameters and an output ID. Failures come back as values, not exceptions: DataSet
' methods return FG_Validaciones.CreaDataSetError("0", message) and insert returns the message
' text. In every validator, passing "T" for an argument switches off all checks on that argument.
Imports System.Data
Imports System.Data.SqlClient

''' <summary>
''' No fields are declared in the class; str_cadenaSQL and str_mensaje are assigned without a local
''' declaration, so they live outside each call and keep the last SQL text and error message written
''' to them.
''' </summary>
Public Class C_TBL_IMAGENES_PROMO

#Region "PROPIEDADES"
#End Region

#Region "SERVICIOS"

    ''' <summary>
    ''' Returns the rows the procedure yields for these filters. A validation failure or a caught
    ''' exception also comes back as a DataSet, built by CreaDataSetError with code "0", so the
    ''' caller has to inspect the DataSet to tell data from an error. A filter passed as "T" skips
    ''' validation and reaches the procedure as the literal 'T'.
    ''' </summary>
    Public Function F_GET_TBL_IMAGENES_PROMO(ByVal pID_IMAGENES_PROMO As String, ByVal pCVE_DIVISION As String, ByVal pCVE_COMPANIA As String, ByVal pIP_TIPO_IMAGEN As String, ByVal pIP_URL_IMAGEN As String, ByVal pIP_STATUS As String, str_NombreDataBase As String) As DataSet

        Dim objData As DataSet = New DataSet
        ' Validation runs before any SQL is built. For example, pID_IMAGENES_PROMO = "" yields two
        ' messages, the blank one and the numeric one, because IsNumeric("") is False.
        Dim str_mensvalida As String = Validar_Datos_Get_TBL_IMAGENES_PROMO(pID_IMAGENES_PROMO, pCVE_DIVISION, pCVE_COMPANIA, pIP_TIPO_IMAGEN, pIP_URL_IMAGEN, pIP_STATUS)

        ' An empty string is the only success signal from the validator; any text, even a single
        ' message, blocks the query.
        If str_mensvalida = "" Then
            Try
                ' Each value is wrapped in single quotes with embedded quotes doubled, so a'b is
                ' sent as 'a''b' and stays one literal. The arguments are positional, so their
                ' order must match the procedure: ID, division, company, image type, URL, status.
                str_cadenaSQL = "SP_GET_TBL_IMAGENES_PROMO '" & Replace(pID_IMAGENES_PROMO, "'", "''") & "', '" & Replace(pCVE_DIVISION, "'", "''") & "', '" & Replace(pCVE_COMPANIA, "'", "''") & "', '" & Replace(pIP_TIPO_IMAGEN, "'", "''") & "', '" & Replace(pIP_URL_IMAGEN, "'", "''") & "', '" & Replace(pIP_STATUS, "'", "''") & "'"
                ' TraeDataSetSQL receives the SQL text and str_NombreDataBase, and its DataSet is
                ' handed back unchanged.
                objData = TraeDataSetSQL(str_cadenaSQL, str_NombreDataBase)
                Return objData
            Catch ex As Exception
                ' Only the message is kept; the exception is not rethrown, and str_mensaje still
                ' holds the message after the method returns.
                str_mensaje = ex.Message
                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        Else
            ' The whole accumulated validation text, which may hold several "<br>"-separated
            ' messages, becomes the message of the error DataSet.
            Return FG_Validaciones.CreaDataSetError("0", str_mensvalida)
        End If

    End Function

    Public Function F_SET_INSERT_TBL_IMAGENES_PROMO(ByVal pCVE_DIVISION As String, ByVal pCVE_COMPANIA As String, ByVal pIP_TIPO_IMAGEN As String, ByVal pIP_URL_IMAGEN As String, ByVal pIP_USUARIOREGISTRO As String, str_NombreDataBase As String) As String

        Dim str_mensvalida As String = Validar_Datos_Insert_TBL_IMAGENES_PROMO(pCVE_DIVISION, pCVE_COMPANIA, pIP_TIPO_IMAGEN, pIP_URL_IMAGEN, pIP_USUARIOREGISTRO)

        ' Created before the Try so that the Catch can call Close even when the constructor on
        ' str_NombreDataBase throws; on that path the variable still holds this unopened instance.
        Dim sqlConnection As New SqlConnection
        Dim sqlCommand As New SqlCommand
        ' This variable is reassigned with New for each parameter, so every Add call receives its
        ' own SqlParameter object.
        Dim sqlParameter As New SqlParameter
        Dim VAL_ID_IMAGENES_PROMO As String

        If str_mensvalida = "" Then
            Try
                ' Here str_NombreDataBase is used directly as an ADO.NET connection string,
                ' whereas the other operations pass it to helper functions.
                sqlConnection = New SqlConnection(str_NombreDataBase) 'CadenaConexion
                ' With CommandType.StoredProcedure the parameters bind by name, so the order of
                ' the Add calls below does not matter, but every name must match the procedure's
                ' declaration.
                sqlCommand = New SqlCommand("SP_SET_INSERT_TBL_IMAGENES_PROMO ", sqlConnection)
                sqlCommand.CommandType = CommandType.StoredProcedure

                ' Parámetro: CVE_DIVISION
                sqlParameter = New SqlParameter("@PIN_CVE_DIVISION", SqlDbType.NVarChar, 100)
                sqlParameter.Direction = ParameterDirection.Input
                sqlParameter.Value = pCVE_DIVISION
                sqlCommand.Parameters.Add(sqlParameter)

                ' Parámetro: CVE_COMPANIA
                sqlParameter = New SqlParameter("@PIN_CVE_COMPANIA", SqlDbType.Decimal, 100)
                sqlParameter.Direction = ParameterDirection.Input
                ' A String is bound to a Decimal parameter, and SqlClient converts it when the
                ' command executes. The validator checks this field only for blank, "0", a minus
                ' value and a dot, so text that does not convert fails at execution and ends in
                ' the Catch below.
                sqlParameter.Value = pCVE_COMPANIA
                sqlCommand.Parameters.Add(sqlParameter)

                ' Parámetro: IP_TIPO_IMAGEN
                sqlParameter = New SqlParameter("@PIN_IP_TIPO_IMAGEN", SqlDbType.Decimal, 100)
                sqlParameter.Direction = ParameterDirection.Input
                ' The same String-to-Decimal conversion at execution applies to the image type.
                sqlParameter.Value = pIP_TIPO_IMAGEN
                sqlCommand.Parameters.Add(sqlParameter)

                ' Parámetro: IP_URL_IMAGEN
                sqlParameter = New SqlParameter("@PIN_IP_URL_IMAGEN", SqlDbType.NVarChar, 100)
                sqlParameter.Direction = ParameterDirection.Input
                ' The parameter size is 100, but the validator caps the URL at 50 characters, so
                ' no value longer than 50 reaches the procedure unless it is the literal "T".
                sqlParameter.Value = pIP_URL_IMAGEN
                sqlCommand.Parameters.Add(sqlParameter)

                ' Parámetro: IP_USUARIOREGISTRO
                sqlParameter = New SqlParameter("@PIN_IP_USUARIOREGISTRO", SqlDbType.NVarChar, 100)
                sqlParameter.Direction = ParameterDirection.Input
                ' The validator limits the registering user to 30 characters before this parameter
                ' is filled.
                sqlParameter.Value = pIP_USUARIOREGISTRO
                sqlCommand.Parameters.Add(sqlParameter)

                ' Parámetro de SALIDA 
                sqlParameter = New SqlParameter("@POU_ID_IMAGENES_PROMO", SqlDbType.Decimal, 100)
                ' No value is set because the parameter is output-only; the procedure's assigned
                ' value is read back by name after execution.
                sqlParameter.Direction = ParameterDirection.Output
                sqlCommand.Parameters.Add(sqlParameter)

                ' Open, execute and close run in sequence. Closing before reading the output is
                ' possible because ExecuteNonQuery fills output parameter values when it returns.
                sqlConnection.Open()
                sqlCommand.ExecuteNonQuery()
                sqlConnection.Close()

                ' Convert.ToString turns DBNull into an empty string, so if the procedure leaves
                ' the output unassigned the method returns "" rather than an ID.
                VAL_ID_IMAGENES_PROMO = Convert.ToString(sqlCommand.Parameters("@POU_ID_IMAGENES_PROMO").Value)

                Return VAL_ID_IMAGENES_PROMO

            Catch ex As Exception
                ' Closing here covers failures after Open; when the failure happened before Open,
                ' closing an unopened connection has no effect.
                sqlConnection.Close()
                str_mensaje = ex.Message
                ' The exception text is returned in the same slot as the ID, not thrown.
                Return str_mensaje
            End Try
        Else
            ' The validator's "<br>"-joined messages are returned as plain text.
            Return str_mensvalida
        End If

    End Function

    ''' <summary>
    ''' Rewrites one row identified by pID_IMAGENES_PROMO, sending all editable columns plus the
    ''' registering user and status. Errors follow the same DataSet-from-CreaDataSetError pattern as
    ''' the read.
    ''' </summary>
    Public Function F_SET_UPDATE_TBL_IMAGENES_PROMO(ByVal pID_IMAGENES_PROMO As String, ByVal pCVE_DIVISION As String, ByVal pCVE_COMPANIA As String, ByVal pIP_TIPO_IMAGEN As String, ByVal pIP_URL_IMAGEN As String, pIP_USUARIOREGISTRO As String, pIP_STATUS As String, str_NombreDataBase As String) As DataSet

        Dim objData As DataSet = New DataSet
        Dim str_mensvalida As String = Validar_Datos_Update_TBL_IMAGENES_PROMO(pID_IMAGENES_PROMO, pCVE_DIVISION, pCVE_COMPANIA, pIP_TIPO_IMAGEN, pIP_URL_IMAGEN, pIP_USUARIOREGISTRO, pIP_STATUS)

        If str_mensvalida = "" Then
            Try
                ' Seven positional arguments in the order ID, division, company, type, URL, user,
                ' status; compared with the read, the user is inserted just before the status.
                str_cadenaSQL = "SP_SET_UPDATE_TBL_IMAGENES_PROMO '" & Replace(pID_IMAGENES_PROMO, "'", "''") & "', '" & Replace(pCVE_DIVISION, "'", "''") & "', '" & Replace(pCVE_COMPANIA, "'", "''") & "', '" & Replace(pIP_TIPO_IMAGEN, "'", "''") & "', '" & Replace(pIP_URL_IMAGEN, "'", "''") & "', '" & Replace(pIP_USUARIOREGISTRO, "'", "''") & "', '" & Replace(pIP_STATUS, "'", "''") & "'"
                ' The update goes through EjecutaQuerySQL rather than TraeDataSetSQL, and its
                ' DataSet result is returned as is.
                objData = EjecutaQuerySQL(str_cadenaSQL, str_NombreDataBase)
                Return objData
            Catch ex As Exception
                str_mensaje = ex.Message
                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        Else
            Return FG_Validaciones.CreaDataSetError("0", str_mensvalida)
        End If

    End Function

    ''' <summary>
    ''' Changes only the status of one row, together with the user who registers the change, through
    ''' a separate procedure.
    ''' </summary>
    Public Function F_SET_UPDATE_STS_TBL_IMAGENES_PROMO(ByVal pID_IMAGENES_PROMO As String,
                                                     ByVal pIP_USUARIOREGISTRO As String,
                                                     ByVal pIP_STATUS As String, str_NombreDataBase As String) As DataSet

        Dim objData As DataSet = New DataSet
        ' Only the three values sent are validated; division, company, type and URL play no part
        ' in this path.
        Dim str_mensvalida As String = Validar_Datos_Update_Sts_TBL_IMAGENES_PROMO(pID_IMAGENES_PROMO, pIP_USUARIOREGISTRO, pIP_STATUS)

        If str_mensvalida = "" Then
            Try
                ' Three positional arguments in the order ID, user, status, each quoted with
                ' embedded single quotes doubled.
                str_cadenaSQL = "SP_SET_UPDATE_TBL_IMAGENES_PROMO_STS '" & Replace(pID_IMAGENES_PROMO, "'", "''") & "', '" & Replace(pIP_USUARIOREGISTRO, "'", "''") & "', '" & Replace(pIP_STATUS, "'", "''") & "' "
                objData = EjecutaQuerySQL(str_cadenaSQL, str_NombreDataBase)
                Return objData
            Catch ex As Exception
                str_mensaje = ex.Message
                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        Else
            Return FG_Validaciones.CreaDataSetError("0", str_mensvalida)
        End If

    End Function

#End Region

#Region "VALIDACIONES"
#Region "GET"
    ''' <summary>
    ''' Every check on every field runs regardless of earlier failures, so one bad value can add
    ''' several messages. For example, pID_IMAGENES_PROMO = "-1.5" passes IsNumeric and the zero
    ''' test but adds both the negative and the decimal message. The result is "" only when no check
    ''' fires.
    ''' </summary>
    Private Function Validar_Datos_Get_TBL_IMAGENES_PROMO(ByVal pID_IMAGENES_PROMO As String, ByVal pCVE_DIVISION As String, ByVal pCVE_COMPANIA As String, ByVal pIP_TIPO_IMAGEN As String, ByVal pIP_URL_IMAGEN As String, pIP_STATUS As String) As String
        ' This accumulator grows with each failed check; an empty value at the end means that the
        ' input is valid.
        Dim str_mens As String = ""
        Try

            'PARAMETRO: pID_IMAGENES_PROMO
            If pID_IMAGENES_PROMO <> "T" Then
                ' Only "" and exactly one space count as blank here.
                If pID_IMAGENES_PROMO = "" Or pID_IMAGENES_PROMO = " " Then
                    str_mens = str_mens & "El campo: pID_IMAGENES_PROMO, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pID_IMAGENES_PROMO <> "T" Then
                ' Only the ID fields go through IsNumeric; company, type and status are judged by
                ' the zero, sign and dot checks alone.
                If Not IsNumeric(pID_IMAGENES_PROMO) Then
                    str_mens = str_mens & "El campo: pID_IMAGENES_PROMO, solo se aceptan valores númericos. <br>"
                End If
            End If

            If pID_IMAGENES_PROMO <> "T" Then
                If pID_IMAGENES_PROMO = "0" Then
                    str_mens = str_mens & "El campo: pID_IMAGENES_PROMO, no acepta valor CERO (0). <br>"
                End If
            End If

            If pID_IMAGENES_PROMO <> "T" Then
                ' Val reads the leading numeric part of the text: Val("-3") is -3 and adds this
                ' message, while Val("abc") is 0 and does not.
                If Val(pID_IMAGENES_PROMO) < 0 Then
                    str_mens = str_mens & "El campo: pID_IMAGENES_PROMO, no se aceptan valores negativos. <br>"
                End If
            End If

            If pID_IMAGENES_PROMO <> "T" Then
                ' IndexOf returns the position of the first dot; for "1.5" that is 1, which is
                ' greater than 0, so the decimal message is added.
                If pID_IMAGENES_PROMO.IndexOf(".", 0) > 0 Then
                    str_mens = str_mens & "El campo: pID_IMAGENES_PROMO, no se aceptan valores decimales. <br>"
                End If
            End If

            'PARAMETRO: pCVE_DIVISION
            If pCVE_DIVISION <> "T" Then
                If pCVE_DIVISION = "" Or pCVE_DIVISION = " " Then
                    str_mens = str_mens & "El campo: pCVE_DIVISION, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pCVE_DIVISION <> "T" Then
                If pCVE_DIVISION = "0" Then
                    str_mens = str_mens & "El campo: pCVE_DIVISION, no acepta valor CERO (0). <br>"
                End If
            End If

            If pCVE_DIVISION <> "T" Then
                ' The division is treated as text of at most 3 characters with no numeric checks;
                ' "ABCD" has length 4 and is rejected, while "A1" passes.
                If pCVE_DIVISION.Length > 3 Then
                    str_mens = str_mens &
                      "El campo: pCVE_DIVISION, supera la longitud permitida. " &
                      "Longitud Permitida: 3.<br>"
                End If
            End If

            'PARAMETRO: pCVE_COMPANIA
            If pCVE_COMPANIA <> "T" Then
                If pCVE_COMPANIA = "" Or pCVE_COMPANIA = " " Then
                    str_mens = str_mens & "El campo: pCVE_COMPANIA, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pCVE_COMPANIA <> "T" Then
                If pCVE_COMPANIA = "0" Then
                    str_mens = str_mens & "El campo: pCVE_COMPANIA, no acepta valor CERO (0). <br>"
                End If
            End If

            If pCVE_COMPANIA <> "T" Then
                ' Company gets the same sign rule as the ID, through Val, but without an IsNumeric
                ' test.
                If Val(pCVE_COMPANIA) < 0 Then
                    str_mens = str_mens & "El campo: pCVE_COMPANIA, no se aceptan valores negativos. <br>"
                End If
            End If

            If pCVE_COMPANIA <> "T" Then
                If pCVE_COMPANIA.IndexOf(".", 0) > 0 Then
                    str_mens = str_mens & "El campo: pCVE_COMPANIA, no se aceptan valores decimales. <br>"
                End If
            End If


            'PARAMETRO: pIP_TIPO_IMAGEN
            If pIP_TIPO_IMAGEN <> "T" Then
                If pIP_TIPO_IMAGEN = "" Or pIP_TIPO_IMAGEN = " " Then
                    str_mens = str_mens & "El campo: pIP_TIPO_IMAGEN, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pIP_TIPO_IMAGEN <> "T" Then
                If pIP_TIPO_IMAGEN = "0" Then
                    str_mens = str_mens & "El campo: pIP_TIPO_IMAGEN, no acepta valor CERO (0). <br>"
                End If
            End If

            If pIP_TIPO_IMAGEN <> "T" Then
                ' For "-2", Val returns -2 and the negative message is added; for " " the blank
                ' message fires instead, because Val(" ") is 0.
                If Val(pIP_TIPO_IMAGEN) < 0 Then
                    str_mens = str_mens & "El campo: pIP_TIPO_IMAGEN, no se aceptan valores negativos. <br>"
                End If
            End If

            If pIP_TIPO_IMAGEN <> "T" Then
                If pIP_TIPO_IMAGEN.IndexOf(".", 0) > 0 Then
                    str_mens = str_mens & "El campo: pIP_TIPO_IMAGEN, no se aceptan valores decimales. <br>"
                End If
            End If


            'PARAMETRO: pIP_URL_IMAGEN
            If pIP_URL_IMAGEN <> "T" Then
                If pIP_URL_IMAGEN = "" Or pIP_URL_IMAGEN = " " Then
                    str_mens = str_mens & "El campo: pIP_URL_IMAGEN, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pIP_URL_IMAGEN <> "T" Then
                If pIP_URL_IMAGEN = "0" Then
                    str_mens = str_mens & "El campo: pIP_URL_IMAGEN, no acepta valor CERO (0). <br>"
                End If
            End If

            If pIP_URL_IMAGEN <> "T" Then
                ' The URL is limited to 50 characters; a 51-character URL adds this message and no
                ' other URL check applies to its content.
                If pIP_URL_IMAGEN.Length > 50 Then
                    str_mens = str_mens &
                      "El campo: pIP_URL_IMAGEN, supera la longitud permitida. " &
                      "Longitud Permitida: 50.<br>"
                End If
            End If

            'PARAMETRO: pIP_STATUS
            If pIP_STATUS <> "T" Then
                ' Status follows the same rules as the numeric keys: not blank, not "0", not
                ' negative, no dot.
                If pIP_STATUS = "" Or pIP_STATUS = " " Then
                    str_mens = str_mens & "El campo: pIP_STATUS, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pIP_STATUS <> "T" Then
                If pIP_STATUS = "0" Then
                    str_mens = str_mens & "El campo: pIP_STATUS, no acepta valor CERO (0). <br>"
                End If
            End If

            If pIP_STATUS <> "T" Then
                If Val(pIP_STATUS) < 0 Then
                    str_mens = str_mens & "El campo: pIP_STATUS, no se aceptan valores negativos. <br>"
                End If
            End If

            If pIP_STATUS <> "T" Then
                If pIP_STATUS.IndexOf(".", 0) > 0 Then
                    str_mens = str_mens & "El campo: pIP_STATUS, no se aceptan valores decimales. <br>"
                End If
            End If


            ' An empty return means that every argument either passed or was "T".
            Return str_mens

        Catch ex As Exception
            ' An exception, for example a Nothing argument reaching .Length or .IndexOf, replaces
            ' all messages gathered so far with the exception's message; the result is still
            ' non-empty, so the caller treats it as a validation failure.
            str_mens = ex.Message
            Return str_mens
        End Try
    End Function

#End Region

#Region "INSERT"

    ''' <summary>
    ''' Checks the five insert values; there is no ID, because the procedure supplies it, and no
    ''' status. Every check runs and the messages accumulate exactly as in the read validator.
    ''' </summary>
    Private Function Validar_Datos_Insert_TBL_IMAGENES_PROMO(ByVal pCVE_DIVISION As String, ByVal pCVE_COMPANIA As String, ByVal pIP_TIPO_IMAGEN As String, ByVal pIP_URL_IMAGEN As String, ByVal pIP_USUARIOREGISTRO As String) As String
        Dim str_mens As String = ""
        Try
            'PARAMETRO: pCVE_DIVISION
            If pCVE_DIVISION <> "T" Then
                If pCVE_DIVISION = "" Or pCVE_DIVISION = " " Then
                    str_mens = str_mens & "El campo: pCVE_DIVISION, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pCVE_DIVISION <> "T" Then
                If pCVE_DIVISION = "0" Then
                    str_mens = str_mens & "El campo: pCVE_DIVISION, no acepta valor CERO (0). <br>"
                End If
            End If

            If pCVE_DIVISION <> "T" Then
                ' Division on insert has the same 3-character limit as in the read and update
                ' validators.
                If pCVE_DIVISION.Length > 3 Then
                    str_mens = str_mens &
                      "El campo: pCVE_DIVISION, supera la longitud permitida. " &
                      "Longitud Permitida: 3.<br>"
                End If
            End If

            'PARAMETRO: pCVE_COMPANIA
            If pCVE_COMPANIA <> "T" Then
                If pCVE_COMPANIA = "" Or pCVE_COMPANIA = " " Then
                    str_mens = str_mens & "El campo: pCVE_COMPANIA, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pCVE_COMPANIA <> "T" Then
                If pCVE_COMPANIA = "0" Then
                    str_mens = str_mens & "El campo: pCVE_COMPANIA, no acepta valor CERO (0). <br>"
                End If
            End If

            If pCVE_COMPANIA <> "T" Then
                ' Company again gets only the zero, sign and dot checks; a non-numeric value
                ' passes here and is caught only when the Decimal parameter is converted.
                If Val(pCVE_COMPANIA) < 0 Then
                    str_mens = str_mens & "El campo: pCVE_COMPANIA, no se aceptan valores negativos. <br>"
                End If
            End If

            If pCVE_COMPANIA <> "T" Then
                If pCVE_COMPANIA.IndexOf(".", 0) > 0 Then
                    str_mens = str_mens & "El campo: pCVE_COMPANIA, no se aceptan valores decimales. <br>"
                End If
            End If


            'PARAMETRO: pIP_TIPO_IMAGEN
            If pIP_TIPO_IMAGEN <> "T" Then
                If pIP_TIPO_IMAGEN = "" Or pIP_TIPO_IMAGEN = " " Then
                    str_mens = str_mens & "El campo: pIP_TIPO_IMAGEN, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pIP_TIPO_IMAGEN <> "T" Then
                If pIP_TIPO_IMAGEN = "0" Then
                    str_mens = str_mens & "El campo: pIP_TIPO_IMAGEN, no acepta valor CERO (0). <br>"
                End If
            End If

            If pIP_TIPO_IMAGEN <> "T" Then
                If Val(pIP_TIPO_IMAGEN) < 0 Then
                    str_mens = str_mens & "El campo: pIP_TIPO_IMAGEN, no se aceptan valores negativos. <br>"
                End If
            End If

            If pIP_TIPO_IMAGEN <> "T" Then
                If pIP_TIPO_IMAGEN.IndexOf(".", 0) > 0 Then
                    str_mens = str_mens & "El campo: pIP_TIPO_IMAGEN, no se aceptan valores decimales. <br>"
                End If
            End If


            'PARAMETRO: pIP_URL_IMAGEN
            If pIP_URL_IMAGEN <> "T" Then
                If pIP_URL_IMAGEN = "" Or pIP_URL_IMAGEN = " " Then
                    str_mens = str_mens & "El campo: pIP_URL_IMAGEN, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pIP_URL_IMAGEN <> "T" Then
                If pIP_URL_IMAGEN = "0" Then
                    str_mens = str_mens & "El campo: pIP_URL_IMAGEN, no acepta valor CERO (0). <br>"
                End If
            End If

            If pIP_URL_IMAGEN <> "T" Then
                ' The 50-character URL limit here matches the one in the read and update
                ' validators.
                If pIP_URL_IMAGEN.Length > 50 Then
                    str_mens = str_mens &
                      "El campo: pIP_URL_IMAGEN, supera la longitud permitida. " &
                      "Longitud Permitida: 50.<br>"
                End If
            End If

            'PARAMETRO: pIP_USUARIOREGISTRO
            If pIP_USUARIOREGISTRO <> "T" Then
                ' The registering user gets text rules only: not blank, not "0" and at most 30
                ' characters.
                If pIP_USUARIOREGISTRO = "" Or pIP_USUARIOREGISTRO = " " Then
                    str_mens = str_mens & "El campo: pIP_USUARIOREGISTRO, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pIP_USUARIOREGISTRO <> "T" Then
                If pIP_USUARIOREGISTRO = "0" Then
                    str_mens = str_mens & "El campo: pIP_USUARIOREGISTRO, no acepta valor CERO (0). <br>"
                End If
            End If

            If pIP_USUARIOREGISTRO <> "T" Then
                ' For example, a 31-character user name adds this message; 30 characters pass.
                If pIP_USUARIOREGISTRO.Length > 30 Then
                    str_mens = str_mens &
                      "El campo: pIP_USUARIOREGISTRO, supera la longitud permitida. " &
                      "Longitud Permitida: 30.<br>"
                End If
            End If


            Return str_mens

        Catch ex As Exception
            ' As in the read validator, the exception message replaces any messages already
            ' accumulated.
            str_mens = ex.Message
            Return str_mens
        End Try
    End Function

#End Region

#Region "UPDATE"
    ''' <summary>
    ''' Field by field, the same rules as the GET validator, and for pIP_USUARIOREGISTRO the
    ''' 30-character limit applied on insert and status update.
    ''' </summary>
    Private Function Validar_Datos_Update_TBL_IMAGENES_PROMO(ByVal pID_IMAGENES_PROMO As String, ByVal pCVE_DIVISION As String, ByVal pCVE_COMPANIA As String, ByVal pIP_TIPO_IMAGEN As String, ByVal pIP_URL_IMAGEN As String, pIP_USUARIOREGISTRO As String, pIP_STATUS As String) As String
        ' Messages accumulate here in the same order as the parameters are checked, so the
        ' caller's error text lists the ID problems first and the status problems last.
        Dim str_mens As String = ""
        Try
            'PARAMETRO: pID_IMAGENES_PROMO
            If pID_IMAGENES_PROMO <> "T" Then
                If pID_IMAGENES_PROMO = "" Or pID_IMAGENES_PROMO = " " Then
                    str_mens = str_mens & "El campo: pID_IMAGENES_PROMO, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pID_IMAGENES_PROMO <> "T" Then
                ' The update also requires a numeric ID, so a value such as "abc" is rejected
                ' here, although Val("abc") = 0 lets it pass the sign check below.
                If Not IsNumeric(pID_IMAGENES_PROMO) Then
                    str_mens = str_mens & "El campo: pID_IMAGENES_PROMO, solo se aceptan valores númericos. <br>"
                End If
            End If

            If pID_IMAGENES_PROMO <> "T" Then
                If pID_IMAGENES_PROMO = "0" Then
                    str_mens = str_mens & "El campo: pID_IMAGENES_PROMO, no acepta valor CERO (0). <br>"
                End If
            End If

            If pID_IMAGENES_PROMO <> "T" Then
                If Val(pID_IMAGENES_PROMO) < 0 Then
                    str_mens = str_mens & "El campo: pID_IMAGENES_PROMO, no se aceptan valores negativos. <br>"
                End If
            End If

            If pID_IMAGENES_PROMO <> "T" Then
                If pID_IMAGENES_PROMO.IndexOf(".", 0) > 0 Then
                    str_mens = str_mens & "El campo: pID_IMAGENES_PROMO, no se aceptan valores decimales. <br>"
                End If
            End If


            'PARAMETRO: pCVE_DIVISION
            If pCVE_DIVISION <> "T" Then
                If pCVE_DIVISION = "" Or pCVE_DIVISION = " " Then
                    str_mens = str_mens & "El campo: pCVE_DIVISION, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pCVE_DIVISION <> "T" Then
                If pCVE_DIVISION = "0" Then
                    str_mens = str_mens & "El campo: pCVE_DIVISION, no acepta valor CERO (0). <br>"
                End If
            End If

            If pCVE_DIVISION <> "T" Then
                If pCVE_DIVISION.Length > 3 Then
                    str_mens = str_mens &
                      "El campo: pCVE_DIVISION, supera la longitud permitida. " &
                      "Longitud Permitida: 3.<br>"
                End If
            End If

            'PARAMETRO: pCVE_COMPANIA
            If pCVE_COMPANIA <> "T" Then
                If pCVE_COMPANIA = "" Or pCVE_COMPANIA = " " Then
                    str_mens = str_mens & "El campo: pCVE_COMPANIA, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pCVE_COMPANIA <> "T" Then
                If pCVE_COMPANIA = "0" Then
                    str_mens = str_mens & "El campo: pCVE_COMPANIA, no acepta valor CERO (0). <br>"
                End If
            End If

            If pCVE_COMPANIA <> "T" Then
                If Val(pCVE_COMPANIA) < 0 Then
                    str_mens = str_mens & "El campo: pCVE_COMPANIA, no se aceptan valores negativos. <br>"
                End If
            End If

            If pCVE_COMPANIA <> "T" Then
                If pCVE_COMPANIA.IndexOf(".", 0) > 0 Then
                    str_mens = str_mens & "El campo: pCVE_COMPANIA, no se aceptan valores decimales. <br>"
                End If
            End If


            'PARAMETRO: pIP_TIPO_IMAGEN
            If pIP_TIPO_IMAGEN <> "T" Then
                If pIP_TIPO_IMAGEN = "" Or pIP_TIPO_IMAGEN = " " Then
                    str_mens = str_mens & "El campo: pIP_TIPO_IMAGEN, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pIP_TIPO_IMAGEN <> "T" Then
                If pIP_TIPO_IMAGEN = "0" Then
                    str_mens = str_mens & "El campo: pIP_TIPO_IMAGEN, no acepta valor CERO (0). <br>"
                End If
            End If

            If pIP_TIPO_IMAGEN <> "T" Then
                If Val(pIP_TIPO_IMAGEN) < 0 Then
                    str_mens = str_mens & "El campo: pIP_TIPO_IMAGEN, no se aceptan valores negativos. <br>"
                End If
            End If

            If pIP_TIPO_IMAGEN <> "T" Then
                If pIP_TIPO_IMAGEN.IndexOf(".", 0) > 0 Then
                    str_mens = str_mens & "El campo: pIP_TIPO_IMAGEN, no se aceptan valores decimales. <br>"
                End If
            End If


            'PARAMETRO: pIP_URL_IMAGEN
            If pIP_URL_IMAGEN <> "T" Then
                If pIP_URL_IMAGEN = "" Or pIP_URL_IMAGEN = " " Then
                    str_mens = str_mens & "El campo: pIP_URL_IMAGEN, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pIP_URL_IMAGEN <> "T" Then
                If pIP_URL_IMAGEN = "0" Then
                    str_mens = str_mens & "El campo: pIP_URL_IMAGEN, no acepta valor CERO (0). <br>"
                End If
            End If

            If pIP_URL_IMAGEN <> "T" Then
                If pIP_URL_IMAGEN.Length > 50 Then
                    str_mens = str_mens &
                      "El campo: pIP_URL_IMAGEN, supera la longitud permitida. " &
                      "Longitud Permitida: 50.<br>"
                End If
            End If

            'PARAMETRO: pIP_USUARIOREGISTRO
            If pIP_USUARIOREGISTRO <> "T" Then
                If pIP_USUARIOREGISTRO = "" Or pIP_USUARIOREGISTRO = " " Then
                    str_mens = str_mens & "El campo: pIP_USUARIOREGISTRO, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pIP_USUARIOREGISTRO <> "T" Then
                If pIP_USUARIOREGISTRO = "0" Then
                    str_mens = str_mens & "El campo: pIP_USUARIOREGISTRO, no acepta valor CERO (0). <br>"
                End If
            End If
            If pIP_USUARIOREGISTRO <> "T" Then
                ' The same 30-character user limit is applied on insert and on status update.
                If pIP_USUARIOREGISTRO.Length > 30 Then
                    str_mens = str_mens &
                          "El campo: pIP_USUARIOREGISTRO, supera la longitud permitida. " &
                          "Longitud Permitida: 30.<br>"
                End If
            End If

            'PARAMETRO: pIP_STATUS
            If pIP_STATUS <> "T" Then
                If pIP_STATUS = "" Or pIP_STATUS = " " Then
                    str_mens = str_mens & "El campo: pIP_STATUS, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pIP_STATUS <> "T" Then
                If pIP_STATUS = "0" Then
                    str_mens = str_mens & "El campo: pIP_STATUS, no acepta valor CERO (0). <br>"
                End If
            End If

            If pIP_STATUS <> "T" Then
                If Val(pIP_STATUS) < 0 Then
                    str_mens = str_mens & "El campo: pIP_STATUS, no se aceptan valores negativos. <br>"
                End If
            End If

            If pIP_STATUS <> "T" Then
                ' Status must contain no dot at all beyond the first character, so "1.0" is
                ' rejected even though its value is whole.
                If pIP_STATUS.IndexOf(".", 0) > 0 Then
                    str_mens = str_mens & "El campo: pIP_STATUS, no se aceptan valores decimales. <br>"
                End If
            End If


            ' Only "" lets F_SET_UPDATE_TBL_IMAGENES_PROMO build and send its SQL.
            Return str_mens

        Catch ex As Exception
            ' A thrown exception discards the accumulated messages and returns only its own text.
            str_mens = ex.Message
            Return str_mens
        End Try
    End Function

    ''' <summary>
    ''' Checks only the three values that the status update sends: the ID with the full numeric
    ''' rules, the user with the 30-character limit, and the status with the zero, sign and dot
    ''' rules.
    ''' </summary>
    Private Function Validar_Datos_Update_Sts_TBL_IMAGENES_PROMO(ByVal pID_IMAGENES_PROMO As String,
                                               ByVal pIP_USUARIOREGISTRO As String,
                                               ByVal pIP_STATUS As String) As String
        Dim str_mens As String = ""
        Try

            'PARAMETRO: pID_IMAGENES_PROMO
            If pID_IMAGENES_PROMO <> "T" Then
                If pID_IMAGENES_PROMO = "" Or pID_IMAGENES_PROMO = " " Then
                    str_mens = str_mens & "El campo: pID_IMAGENES_PROMO, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pID_IMAGENES_PROMO <> "T" Then
                ' For "" this adds a second message after the blank one, because IsNumeric("") is
                ' False.
                If Not IsNumeric(pID_IMAGENES_PROMO) Then
                    str_mens = str_mens & "El campo: pID_IMAGENES_PROMO, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pID_IMAGENES_PROMO <> "T" Then
                If pID_IMAGENES_PROMO = "0" Then
                    str_mens = str_mens & "El campo: pID_IMAGENES_PROMO, no acepta valor CERO (0). <br>"
                End If
            End If
            If pID_IMAGENES_PROMO <> "T" Then
                If Val(pID_IMAGENES_PROMO) < 0 Then
                    str_mens = str_mens & "El campo: pID_IMAGENES_PROMO, no se aceptan valores negativos. <br>"
                End If
            End If
            If pID_IMAGENES_PROMO <> "T" Then
                If pID_IMAGENES_PROMO.IndexOf(".", 0) > 0 Then
                    str_mens = str_mens & "El campo: pID_IMAGENES_PROMO, no se aceptan valores decimales. <br>"
                End If
            End If

            'PARAMETRO: pIP_USUARIOREGISTRO
            If pIP_USUARIOREGISTRO <> "T" Then
                If pIP_USUARIOREGISTRO = "" Or pIP_USUARIOREGISTRO = " " Then
                    str_mens = str_mens & "El campo: pIP_USUARIOREGISTRO, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pIP_USUARIOREGISTRO <> "T" Then
                If pIP_USUARIOREGISTRO = "0" Then
                    str_mens = str_mens & "El campo: pIP_USUARIOREGISTRO, no acepta valor CERO (0). <br>"
                End If
            End If
            If pIP_USUARIOREGISTRO <> "T" Then
                ' The user limit of 30 characters is the same as in the insert and full-update
                ' validators.
                If pIP_USUARIOREGISTRO.Length > 30 Then
                    str_mens = str_mens &
                          "El campo: pIP_USUARIOREGISTRO, supera la longitud permitida. " &
                          "Longitud Permitida: 30.<br>"
                End If
            End If

            'PARAMETRO: pIP_STATUS
            If pIP_STATUS <> "T" Then
                If pIP_STATUS = "" Or pIP_STATUS = " " Then
                    str_mens = str_mens & "El campo: pIP_STATUS, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pIP_STATUS <> "T" Then
                If pIP_STATUS = "0" Then
                    str_mens = str_mens & "El campo: pIP_STATUS, no acepta valor CERO (0). <br>"
                End If
            End If
            If pIP_STATUS <> "T" Then
                ' Val("-1") is -1, so a negative status adds this message; Val of a non-numeric
                ' status is 0 and passes.
                If Val(pIP_STATUS) < 0 Then
                    str_mens = str_mens & "El campo: pIP_STATUS, no se aceptan valores negativos. <br>"
                End If
            End If
            If pIP_STATUS <> "T" Then
                If pIP_STATUS.IndexOf(".", 0) > 0 Then
                    str_mens = str_mens & "El campo: pIP_STATUS, no se aceptan valores decimales. <br>"
                End If
            End If

            ' The caller sends the status change only when this returns "".
            Return str_mens

        Catch ex As Exception
            ' The exception text replaces any messages gathered so far, so the caller sees only
            ' the failure and not the field problems.
            str_mens = ex.Message
            Return str_mens
        End Try
    End Function

#End Region

#End Region

End Class
