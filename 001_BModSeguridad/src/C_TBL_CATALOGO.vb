Imports System.Data.SqlClient
Imports B_ModSeguridad.M_Variables
Imports B_ModSeguridad.M_Funciones


''' <summary>
''' Each public method validates its string arguments with a private Validar_Datos_* function and
''' calls a catalog stored procedure only when that function returns an empty string. Non-empty
''' validation text, or the message of any exception caught, goes back to the caller in place of
''' data. The DataSet methods wrap that text with FG_Validaciones.CreaDataSetError, and the insert
''' method returns it as a plain string.
''' </summary>
Public Class C_TBL_CATALOGO

    '' BUSCAR
    Public Function F_GET_TBL_CATALOGO(pID_CATALOGO As String, pC_DESCRIPCION As String, pSTATUS As String, str_NombreDataBase As String) As DataSet

        Dim dtsDatos As New DataSet
        ' The result is the concatenation of every failed rule, so one bad call can report several
        ' problems at once. An empty string is the only value that lets the query run.
        Dim existeError As String = Validar_Datos_Get_TBL_CATALOGO(pID_CATALOGO, pC_DESCRIPCION, pSTATUS)

        If existeError = "" Then
            Try

                ' Doubling each single quote keeps a value inside its own literal, so a
                ' description of O'Brien is sent as 'O''Brien'. Arguments go in the fixed order
                ' ID, description, status, and a "T" passes through unchanged because validation
                ' skips it.
                str_cadenaSQL = "SP_GET_TBL_CATALOGO '" + Replace(pID_CATALOGO, "'", "''") + "', '" + Replace(pC_DESCRIPCION, "'", "''") + "', '" + Replace(pSTATUS, "'", "''") + "'"

                ' str_cadenaSQL is not declared in this class, so every method that builds a
                ' command text overwrites the same variable.
                dtsDatos = TraeDataSetSQL(str_cadenaSQL, str_NombreDataBase)
                Return dtsDatos

            Catch ex As Exception
                ' str_mensaje is also declared outside this class and keeps the last exception
                ' message after the method returns.
                str_mensaje = ex.Message
                ' The error path also returns a DataSet, so the return type alone does not tell
                ' success from failure. Callers have to inspect what CreaDataSetError built from
                ' "0" and the message.
                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        Else
            ' Validation failures use the same error DataSet shape as exceptions, with the
            ' accumulated "<br>"-separated messages as the text.
            Return FG_Validaciones.CreaDataSetError("0", existeError)
        End If
    End Function

    '' INSERTAR 
    Public Function F_SET_INSERT_TBL_CATALOGO(pC_DESCRIPCION As String, pUSUREG As String, str_NombreDataBase As String) As String

        Dim existeError As String
        Dim tableID As String
        ' These objects are created up front so the Catch block can always call
        ' connection.Close(), even when an exception is thrown before the real connection is
        ' assigned. Closing a connection that was never opened does nothing.
        Dim connection As SqlConnection = New SqlConnection
        Dim Command As SqlCommand = New SqlCommand
        Dim Parameter As SqlParameter = New SqlParameter
        ' Only description and user are validated here; the new ID comes from the database.
        existeError = Validar_Datos_Insert_TBL_CATALOGO(pC_DESCRIPCION, pUSUREG)

        If existeError = "" Then

            Try

                Dim strConexion As String
                ' Unlike the other methods, this one passes str_NombreDataBase straight to
                ' SqlConnection, so the argument must be a complete connection string here.
                strConexion = str_NombreDataBase

                'Create a connection
                connection = New SqlConnection(strConexion)

                'Specify the stored procedure name
                Command = New SqlCommand("SP_SET_INSERT_TBL_CATALOGO ", connection)
                ' Because the command is a stored-procedure call with typed parameters, the values
                ' are not quote-escaped the way the string-built calls are.
                Command.CommandType = CommandType.StoredProcedure

                'Supply the description as an input
                Parameter = New SqlParameter("@PIN_C_DESCRIPCION", SqlDbType.NVarChar, 100)
                Parameter.Direction = ParameterDirection.Input
                ' Both input parameters are declared NVarChar 100, which is wider than the
                ' 50-character description and 10-character user limits that validation already
                ' enforces.
                Parameter.Value = pC_DESCRIPCION
                Command.Parameters.Add(Parameter)

                'Supply the user Id as an input
                Parameter = New SqlParameter("@PIN_USUREG", SqlDbType.NVarChar, 100)
                Parameter.Direction = ParameterDirection.Input
                Parameter.Value = pUSUREG
                Command.Parameters.Add(Parameter)


                'Indicate that you want to receive a value for this parameter
                Parameter = New SqlParameter("@POU_ID_CATALOGO", SqlDbType.Decimal, 100)
                ' No Value is set, because this parameter is filled by the procedure and read only
                ' after execution.
                Parameter.Direction = ParameterDirection.Output

                Command.Parameters.Add(Parameter)

                'Open the connection and execute the command
                connection.Open()
                ' The output parameter holds the new ID only after ExecuteNonQuery returns, so
                ' this call must come before the value is read below.
                Command.ExecuteNonQuery()

                'Close the connection
                connection.Close()

                'Retrieve the ID of the new record added 
                tableID = Convert.ToString(Command.Parameters("@POU_ID_CATALOGO").Value)

                ' On success the caller gets the new ID as text; on failure the same String return
                ' carries a message. Telling them apart rests on an ID being numeric and a message
                ' not.
                Return tableID

            Catch ex As Exception
                ' This close covers exceptions from Open or ExecuteNonQuery. When the exception
                ' happened earlier, the placeholder connection is closed instead.
                connection.Close()
                str_mensaje = ex.Message
                ' The exception text is returned where an ID would normally be.
                Return str_mensaje
            End Try


        Else
            ' The validation text is returned as is, with "<br>" separators and no DataSet
            ' wrapper.
            Return existeError
        End If
    End Function

    '' UPDATE
    Public Function F_SET_UPDATE_TBL_CATALOGO(pID_CATALOGO As String, pC_DESCRIPCION As String, pUSUREG As String, pSTATUS As String, str_NombreDataBase As String) As DataSet

        Dim dtsDatos As New DataSet
        ' All four fields are checked, and any of them can be "T" to skip its checks.
        Dim existeError As String = Validar_Datos_Update_TBL_CATALOGO(pID_CATALOGO, pC_DESCRIPCION, pUSUREG, pSTATUS)

        If existeError = "" Then
            Try

                ' Arguments follow the fixed order ID, description, user, status, each
                ' quote-escaped the same way as in the search.
                str_cadenaSQL = "SP_SET_UPDATE_TBL_CATALOGO '" + Replace(pID_CATALOGO, "'", "''") + "', '" + Replace(pC_DESCRIPCION, "'", "''") + "', '" + Replace(pUSUREG, "'", "''") + "', '" + Replace(pSTATUS, "'", "''") + "'"
                ' EjecutaQuerySQL is used here rather than TraeDataSetSQL, and whatever DataSet it
                ' yields is handed to the caller unchanged.
                dtsDatos = EjecutaQuerySQL(str_cadenaSQL, str_NombreDataBase)
                Return dtsDatos

            Catch ex As Exception
                str_mensaje = ex.Message
                ' Exceptions are reported through the same error DataSet as validation failures.
                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        Else
            Return FG_Validaciones.CreaDataSetError("0", existeError)
        End If
    End Function


    '' UPDATE ESTATUS
    Public Function F_SET_UPDATE_STS_TBL_CATALOGO(pID_CATALOGO As String, pUSUREG As String, pSTATUS As String, str_NombreDataBase As String) As DataSet

        Dim dtsDatos As New DataSet
        ' The description is not part of this call, so only ID, user and status are validated.
        Dim existeError As String = Validar_Datos_Update_Sts_TBL_CATALOGO(pID_CATALOGO, pUSUREG, pSTATUS)

        If existeError = "" Then
            Try
                ' This changes status through a separate procedure, taking ID, user and status in
                ' that order.
                str_cadenaSQL = "SP_SET_UPDATE_TBL_CATALOGO_STS '" + Replace(pID_CATALOGO, "'", "''") + "', '" + Replace(pUSUREG, "'", "''") + "', '" + Replace(pSTATUS, "'", "''") + "' "
                ' A successful result is whatever EjecutaQuerySQL returns for this call.
                dtsDatos = EjecutaQuerySQL(str_cadenaSQL, str_NombreDataBase)

                Return dtsDatos
            Catch ex As Exception
                str_mensaje = ex.Message
                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        Else
            Return FG_Validaciones.CreaDataSetError("0", existeError)
        End If
    End Function


    ''' Validaciones
    Private Function Validar_Datos_Get_TBL_CATALOGO(pID_CATALOGO As String, pC_DESCRIPCION As String, pSTATUS As String) As String
        ' Messages are appended with a trailing "<br>", so an empty result means every field
        ' passed.
        Dim strVEstructura As String = ""
        Try
            ' "T" is the only non-numeric ID accepted; it skips every ID rule below. Only the
            ' exact values "" and " " count as blank, so "  " is caught by the numeric rule
            ' instead.
            If pID_CATALOGO <> "T" Then
                If pID_CATALOGO = "" Or pID_CATALOGO = " " Then
                    strVEstructura += "El campo: pID_CATALOGO, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pID_CATALOGO <> "T" Then
                ' A blank ID fails both this rule and the blank rule. For example, "" produces two
                ' messages, while Val("") is 0 and adds no negative message.
                If Not IsNumeric(pID_CATALOGO) Then
                    strVEstructura += "El campo: pID_CATALOGO, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pID_CATALOGO <> "T" Then
                If pID_CATALOGO = "0" Then
                    strVEstructura += "El campo: pID_CATALOGO, no acepta valor CERO (0). <br>"
                End If
            End If
            If pID_CATALOGO <> "T" Then
                ' Val reads the leading number, so "-5" passes IsNumeric and is reported here as
                ' negative.
                If Val(pID_CATALOGO) < 0 Then
                    strVEstructura += "El campo: pID_CATALOGO, no se aceptan valores negativos. <br>"
                End If
            End If
            If pID_CATALOGO <> "T" Then
                ' Only a dot after the first character is reported: "2.5" gives index 1 and adds a
                ' message, while ".5" gives index 0 and adds none.
                If (pID_CATALOGO.IndexOf(".", 0) > 0) Then
                    strVEstructura += "El campo: pID_CATALOGO, no se aceptan valores decimales. <br>"
                End If
            End If
            If pC_DESCRIPCION <> "T" Then
                If pC_DESCRIPCION = "" Or pC_DESCRIPCION = " " Then
                    strVEstructura += "El campo: pC_DESCRIPCION, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pC_DESCRIPCION <> "T" Then
                ' Any value IsNumeric accepts is rejected as a description. "0" therefore gets
                ' this message and the zero message below.
                If IsNumeric(pC_DESCRIPCION) Then
                    strVEstructura += "El campo: pC_DESCRIPCION, solo se aceptan valores texto. <br>"
                End If
            End If
            If pC_DESCRIPCION <> "T" Then
                If pC_DESCRIPCION = "0" Then
                    strVEstructura += "El campo: pC_DESCRIPCION, no acepta valor CERO (0). <br>"
                End If
            End If
            If pC_DESCRIPCION <> "T" Then
                ' A description of 51 characters or more is reported; exactly 50 passes.
                If pC_DESCRIPCION.Length > 50 Then
                    strVEstructura += "El campo: pC_DESCRIPCION, supera la longitud permitida. Longitud Permitida: 50.<br>"
                End If
            End If
            ' Status follows the same rules as the ID. "1" passes, "0" gets the zero message, and
            ' "00" passes because the zero rule compares text rather than value.
            If pSTATUS <> "T" Then
                If pSTATUS = "" Or pSTATUS = " " Then
                    strVEstructura += "El campo: pSTATUS, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pSTATUS <> "T" Then
                ' A status such as "A" fails this rule but none of the others, since Val("A") is
                ' 0.
                If Not IsNumeric(pSTATUS) Then
                    strVEstructura += "El campo: pSTATUS, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pSTATUS <> "T" Then
                ' This compares strings, so only the exact text "0" is caught.
                If pSTATUS = "0" Then
                    strVEstructura += "El campo: pSTATUS, no acepta valor CERO (0). <br>"
                End If
            End If
            If pSTATUS <> "T" Then
                If Val(pSTATUS) < 0 Then
                    strVEstructura += "El campo: pSTATUS, no se aceptan valores negativos. <br>"
                End If
            End If
            If pSTATUS <> "T" Then
                ' The same dot-position rule as the ID applies, so "1.0" is reported.
                If (pSTATUS.IndexOf(".", 0) > 0) Then
                    strVEstructura += "El campo: pSTATUS, no se aceptan valores decimales. <br>"
                End If
            End If

            ' An empty string is returned when all rules pass.
            Return strVEstructura
        Catch ex As Exception
            ' A Nothing argument passes the "T" and blank comparisons but throws at IndexOf or
            ' Length. That replaces every message gathered so far with the exception text, which
            ' is still non-empty and still blocks the query.
            strVEstructura = ex.Message
            Return strVEstructura
        End Try
    End Function

    ''' <summary>
    ''' Insert has no ID or status to check; only the description and the registering user are
    ''' validated.
    ''' </summary>
    Private Function Validar_Datos_Insert_TBL_CATALOGO(pC_DESCRIPCION As String, pUSUREG As String) As String
        Dim strVEstructura As String = ""
        Try

            If pC_DESCRIPCION <> "T" Then
                If pC_DESCRIPCION = "" Or pC_DESCRIPCION = " " Then
                    strVEstructura += "El campo: pC_DESCRIPCION, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pC_DESCRIPCION <> "T" Then
                ' The description rules match the search: blank, numeric, "0" and more than 50
                ' characters are each reported.
                If IsNumeric(pC_DESCRIPCION) Then
                    strVEstructura += "El campo: pC_DESCRIPCION, solo se aceptan valores texto. <br>"
                End If
            End If
            If pC_DESCRIPCION <> "T" Then
                If pC_DESCRIPCION = "0" Then
                    strVEstructura += "El campo: pC_DESCRIPCION, no acepta valor CERO (0). <br>"
                End If
            End If
            If pC_DESCRIPCION <> "T" Then
                ' The 50-character limit sits inside the 100 declared for the procedure parameter,
                ' so anything that passes here fits.
                If pC_DESCRIPCION.Length > 50 Then
                    strVEstructura += "El campo: pC_DESCRIPCION, supera la longitud permitida. Longitud Permitida: 50.<br>"
                End If
            End If

            ' A "T" user skips every user rule and is inserted as the literal value.
            If pUSUREG <> "T" Then
                If pUSUREG = "" Or pUSUREG = " " Then
                    strVEstructura += "El campo: pUSUREG, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pUSUREG <> "T" Then
                If IsNumeric(pUSUREG) Then
                    strVEstructura += "El campo: pUSUREG, solo se aceptan valores texto. <br>"
                End If
            End If
            If pUSUREG <> "T" Then
                If pUSUREG = "0" Then
                    strVEstructura += "El campo: pUSUREG, no acepta valor CERO (0). <br>"
                End If
            End If
            If pUSUREG <> "T" Then
                ' The user is limited to 10 characters, so "ABCDEFGHIJK" (11) is reported and
                ' "ABCDEFGHIJ" passes.
                If pUSUREG.Length > 10 Then
                    strVEstructura += "El campo: pUSUREG, supera la longitud permitida. Longitud Permitida: 10.<br>"
                End If
            End If

            Return strVEstructura
        Catch ex As Exception
            strVEstructura = ex.Message
            Return strVEstructura
        End Try
    End Function


    ''' <summary>
    ''' This combines the ID and status rules from the search with the description and user rules
    ''' from the insert.
    ''' </summary>
    Private Function Validar_Datos_Update_TBL_CATALOGO(pID_CATALOGO As String, pC_DESCRIPCION As String, pUSUREG As String, pSTATUS As String) As String
        Dim strVEstructura As String = ""
        Try
            ' The ID must be a positive whole number unless it is "T"; "12" passes, and "-3" or
            ' "4.5" each add one message.
            If pID_CATALOGO <> "T" Then
                If pID_CATALOGO = "" Or pID_CATALOGO = " " Then
                    strVEstructura += "El campo: pID_CATALOGO, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pID_CATALOGO <> "T" Then
                If Not IsNumeric(pID_CATALOGO) Then
                    strVEstructura += "El campo: pID_CATALOGO, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pID_CATALOGO <> "T" Then
                If pID_CATALOGO = "0" Then
                    strVEstructura += "El campo: pID_CATALOGO, no acepta valor CERO (0). <br>"
                End If
            End If
            If pID_CATALOGO <> "T" Then
                If Val(pID_CATALOGO) < 0 Then
                    strVEstructura += "El campo: pID_CATALOGO, no se aceptan valores negativos. <br>"
                End If
            End If
            If pID_CATALOGO <> "T" Then
                If (pID_CATALOGO.IndexOf(".", 0) > 0) Then
                    strVEstructura += "El campo: pID_CATALOGO, no se aceptan valores decimales. <br>"
                End If
            End If

            ' The description rules are the same as in the insert.
            If pC_DESCRIPCION <> "T" Then
                If pC_DESCRIPCION = "" Or pC_DESCRIPCION = " " Then
                    strVEstructura += "El campo: pC_DESCRIPCION, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pC_DESCRIPCION <> "T" Then
                If IsNumeric(pC_DESCRIPCION) Then
                    strVEstructura += "El campo: pC_DESCRIPCION, solo se aceptan valores texto. <br>"
                End If
            End If
            If pC_DESCRIPCION <> "T" Then
                If pC_DESCRIPCION = "0" Then
                    strVEstructura += "El campo: pC_DESCRIPCION, no acepta valor CERO (0). <br>"
                End If
            End If
            If pC_DESCRIPCION <> "T" Then
                If pC_DESCRIPCION.Length > 50 Then
                    strVEstructura += "El campo: pC_DESCRIPCION, supera la longitud permitida. Longitud Permitida: 50.<br>"
                End If
            End If

            ' A numeric user such as "123" is rejected as not text.
            If pUSUREG <> "T" Then
                If pUSUREG = "" Or pUSUREG = " " Then
                    strVEstructura += "El campo: pUSUREG, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pUSUREG <> "T" Then
                If IsNumeric(pUSUREG) Then
                    strVEstructura += "El campo: pUSUREG, solo se aceptan valores texto. <br>"
                End If
            End If
            If pUSUREG <> "T" Then
                If pUSUREG = "0" Then
                    strVEstructura += "El campo: pUSUREG, no acepta valor CERO (0). <br>"
                End If
            End If
            If pUSUREG <> "T" Then
                If pUSUREG.Length > 10 Then
                    strVEstructura += "El campo: pUSUREG, supera la longitud permitida. Longitud Permitida: 10.<br>"
                End If
            End If

            ' Status uses the same checks as the ID, including the text-only zero comparison that
            ' lets "00" through.
            If pSTATUS <> "T" Then
                If pSTATUS = "" Or pSTATUS = " " Then
                    strVEstructura += "El campo: pSTATUS, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pSTATUS <> "T" Then
                If Not IsNumeric(pSTATUS) Then
                    strVEstructura += "El campo: pSTATUS, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pSTATUS <> "T" Then
                If pSTATUS = "0" Then
                    strVEstructura += "El campo: pSTATUS, no acepta valor CERO (0). <br>"
                End If
            End If
            If pSTATUS <> "T" Then
                If Val(pSTATUS) < 0 Then
                    strVEstructura += "El campo: pSTATUS, no se aceptan valores negativos. <br>"
                End If
            End If
            If pSTATUS <> "T" Then
                If (pSTATUS.IndexOf(".", 0) > 0) Then
                    strVEstructura += "El campo: pSTATUS, no se aceptan valores decimales. <br>"
                End If
            End If

            Return strVEstructura
        Catch ex As Exception
            strVEstructura = ex.Message
            Return strVEstructura
        End Try
    End Function


    ''' <summary>
    ''' The rules are the same as for the full update, minus the description.
    ''' </summary>
    Private Function Validar_Datos_Update_Sts_TBL_CATALOGO(pID_CATALOGO As String, pUSUREG As String, pSTATUS As String) As String
        Dim strVEstructura As String = ""
        Try
            ' The ID rules are repeated unchanged from the other validators.
            If pID_CATALOGO <> "T" Then
                If pID_CATALOGO = "" Or pID_CATALOGO = " " Then
                    strVEstructura += "El campo: pID_CATALOGO, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pID_CATALOGO <> "T" Then
                If Not IsNumeric(pID_CATALOGO) Then
                    strVEstructura += "El campo: pID_CATALOGO, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pID_CATALOGO <> "T" Then
                If pID_CATALOGO = "0" Then
                    strVEstructura += "El campo: pID_CATALOGO, no acepta valor CERO (0). <br>"
                End If
            End If
            If pID_CATALOGO <> "T" Then
                If Val(pID_CATALOGO) < 0 Then
                    strVEstructura += "El campo: pID_CATALOGO, no se aceptan valores negativos. <br>"
                End If
            End If
            If pID_CATALOGO <> "T" Then
                If (pID_CATALOGO.IndexOf(".", 0) > 0) Then
                    strVEstructura += "El campo: pID_CATALOGO, no se aceptan valores decimales. <br>"
                End If
            End If

            ' The user must be non-blank, non-numeric text of at most 10 characters.
            If pUSUREG <> "T" Then
                If pUSUREG = "" Or pUSUREG = " " Then
                    strVEstructura += "El campo: pUSUREG, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pUSUREG <> "T" Then
                If IsNumeric(pUSUREG) Then
                    strVEstructura += "El campo: pUSUREG, solo se aceptan valores texto. <br>"
                End If
            End If
            If pUSUREG <> "T" Then
                If pUSUREG = "0" Then
                    strVEstructura += "El campo: pUSUREG, no acepta valor CERO (0). <br>"
                End If
            End If
            If pUSUREG <> "T" Then
                If pUSUREG.Length > 10 Then
                    strVEstructura += "El campo: pUSUREG, supera la longitud permitida. Longitud Permitida: 10.<br>"
                End If
            End If

            ' Status has the same numeric, non-zero, non-negative and whole-number rules.
            If pSTATUS <> "T" Then
                If pSTATUS = "" Or pSTATUS = " " Then
                    strVEstructura += "El campo: pSTATUS, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pSTATUS <> "T" Then
                If Not IsNumeric(pSTATUS) Then
                    strVEstructura += "El campo: pSTATUS, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pSTATUS <> "T" Then
                If pSTATUS = "0" Then
                    strVEstructura += "El campo: pSTATUS, no acepta valor CERO (0). <br>"
                End If
            End If
            If pSTATUS <> "T" Then
                If Val(pSTATUS) < 0 Then
                    strVEstructura += "El campo: pSTATUS, no se aceptan valores negativos. <br>"
                End If
            End If
            If pSTATUS <> "T" Then
                If (pSTATUS.IndexOf(".", 0) > 0) Then
                    strVEstructura += "El campo: pSTATUS, no se aceptan valores decimales. <br>"
                End If
            End If
            ' An empty return is what lets F_SET_UPDATE_STS_TBL_CATALOGO build and run its
            ' command.
            Return strVEstructura
        Catch ex As Exception
            ' As in the other validators, an exception replaces the accumulated messages with its
            ' own text.
            strVEstructura = ex.Message
            Return strVEstructura
        End Try
    End Function

End Class
