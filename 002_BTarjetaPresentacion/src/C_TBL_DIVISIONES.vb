' Validates parameters for four operations on the divisions table and runs them through stored
' procedures: a filtered query, an insert, a full update and a status update. Each public function
' first calls its private validator, which returns an empty string when every field passes, or a
' list of messages each ending in "<br>". Only an empty result lets the database call run. The
' query and both updates build an EXEC text with single quotes doubled and hand it, with the
' database argument, to TraeDataSetSQL or EjecutaQuerySQL, and they wrap any failure through
' FG_Validaciones.CreaDataSetError. The insert opens its own SqlConnection with typed parameters
' and returns the new id as a string, and every caught exception also writes its message to
' M_Variables.str_mensaje.
Imports System
Imports System.Data
Imports System.Data.SqlClient
''' <summary>
''' Declares no fields of its own, so every result depends only on the arguments passed to each
''' call.
''' </summary>
Public Class C_TBL_DIVISIONES
#Region "GET"
    'TBL_DIVISIONES
    ' SP_GET_TBL_DIVISIONES
    Public Function F_GET_TBL_DIVISIONES(ByVal pCVE_DIVISION As String, ByVal pDIV_DESCRIP_DIVISION As String, ByVal pDIV_STATUS As String, ByVal str_NombreDataBase As String) As DataSet
        ' This empty DataSet is only a starting value: success returns the helper's result and
        ' every other path returns an error DataSet.
        Dim ds_DatosDevueltos As New DataSet

        Dim str_mensaje As String
        ' Any non-empty text blocks the query, whether it holds validation messages or an
        ' exception message caught inside the validator.
        str_mensaje = Validar_Datos_Get_TBL_DIVISIONES(pCVE_DIVISION, pDIV_DESCRIP_DIVISION, pDIV_STATUS)
        If str_mensaje = "" Then
            Try

                'Consultamos la base de datos 
                str_cadenaSQL = "SP_GET_TBL_DIVISIONES '" & Replace(pCVE_DIVISION, "'", "''") & "', '" & Replace(pDIV_DESCRIP_DIVISION, "'", "''") & "', '" & Replace(pDIV_STATUS, "'", "''") & "'"
                ' Each argument is wrapped in single quotes with embedded quotes doubled, so
                ' O'Neil reaches the procedure as 'O''Neil' without closing the literal early.
                ' Arguments are positional, so their order must match the procedure's parameter
                ' list.
                ds_DatosDevueltos = TraeDataSetSQL(str_cadenaSQL, str_NombreDataBase)
                Return ds_DatosDevueltos
            Catch ex As Exception
                ' The message is stored in the shared M_Variables member as well as returned, so
                ' code reading that member afterwards sees the latest failure.
                M_Variables.str_mensaje = ex.Message
                Return FG_Validaciones.CreaDataSetError("0", M_Variables.str_mensaje)
            End Try
        Else
            ' Validation failures take the same "0" error-DataSet route as exceptions, so callers
            ' always get a DataSet and must inspect it to tell rows from an error.
            Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
        End If


    End Function

    ''' <summary>
    ''' Checks the three filters. The exact value "T" exempts a field from all of its checks and is
    ''' then sent to the procedure unchanged. Otherwise each failing rule appends its own message,
    ''' so several problems are reported at once: a key of "ABCD" with a blank description yields
    ''' two messages.
    ''' </summary>
    Private Function Validar_Datos_Get_TBL_DIVISIONES(ByVal pCVE_DIVISION As String, ByVal pDIV_DESCRIP_DIVISION As String, ByVal pDIV_STATUS As String) As String

        ' Starts empty so that a run in which every check passes returns "", which callers read as
        ' success.
        Dim str_mensaje As String = ""
        Try

            ' Only "" and a single space count as blank, so "  " (two spaces) passes this test.
            ' Likewise, only the exact string "0" is rejected below, so "00" passes.
            If pCVE_DIVISION <> "T" Then
                If pCVE_DIVISION = "" Or pCVE_DIVISION = " " Then
                    str_mensaje = str_mensaje & "El campo: pCVE_DIVISION, no acepta valor blanco o espacio. " & "<br>"
                End If
            End If
            If pCVE_DIVISION <> "T" Then
                If pCVE_DIVISION = "0" Then
                    str_mensaje = str_mensaje & "El campo: pCVE_DIVISION, no acepta valor CERO (0). " & "<br>"
                End If
            End If
            ' With a Nothing key the blank test matches, because VB string comparison treats
            ' Nothing as "", and then .Length throws. The catch returns only the exception text,
            ' discarding the messages gathered so far, and the caller still treats it as a
            ' failure.
            If pCVE_DIVISION <> "T" Then
                ' Keys of up to three characters pass: "ABC" is accepted and "ABCD" adds a
                ' message.
                If pCVE_DIVISION.Length > 3 Then
                    str_mensaje = str_mensaje & "El campo: pCVE_DIVISION, supera la longitud permitida. Longitud Permitida: 3." & "<br>"
                End If
            End If

            If pDIV_DESCRIP_DIVISION <> "T" Then
                If pDIV_DESCRIP_DIVISION = "" Or pDIV_DESCRIP_DIVISION = " " Then
                    str_mensaje = str_mensaje & "El campo: pDIV_DESCRIP_DIVISION, no acepta valor blanco o espacio. " & "<br>"
                End If
            End If
            If pDIV_DESCRIP_DIVISION <> "T" Then
                If pDIV_DESCRIP_DIVISION = "0" Then
                    str_mensaje = str_mensaje & "El campo: pDIV_DESCRIP_DIVISION, no acepta valor CERO (0). " & "<br>"
                End If
            End If
            If pDIV_DESCRIP_DIVISION <> "T" Then
                ' The description limit is 50 characters, so a 51-character text adds this
                ' message.
                If pDIV_DESCRIP_DIVISION.Length > 50 Then
                    str_mensaje = str_mensaje & "El campo: pDIV_DESCRIP_DIVISION, supera la longitud permitida. Longitud Permitida: 50." & "<br>"
                End If
            End If

            If pDIV_STATUS <> "T" Then
                If pDIV_STATUS = "" Or pDIV_STATUS = " " Then
                    str_mensaje = str_mensaje & "El campo: pDIV_STATUS, no acepta valor blanco o espacio. " & "<br>"
                End If
            End If
            If pDIV_STATUS <> "T" Then
                If pDIV_STATUS = "0" Then
                    str_mensaje = str_mensaje & "El campo: pDIV_STATUS, no acepta valor CERO (0). " & "<br>"
                End If
            End If
            If pDIV_STATUS <> "T" Then
                ' Val reads the leading number, so "-2" gives -2 and is rejected, while text such
                ' as "A" gives 0 and passes this test.
                If Val(pDIV_STATUS) < 0 Then
                    str_mensaje = str_mensaje & "El campo: pDIV_STATUS, no se aceptan valores negativos. " & "<br>"
                End If
            End If
            If pDIV_STATUS <> "T" Then
                ' A "." at index 1 or later counts as a decimal: "1.5" gives index 1 and is
                ' flagged, while ".5" gives index 0 and is not caught by this test.
                If pDIV_STATUS.IndexOf(".", 0) > 0 Then
                    str_mensaje = str_mensaje & "El campo: pDIV_STATUS, no se aceptan valores decimales. " & "<br>"
                End If
            End If
            Return str_mensaje

        Catch ex As Exception
            ' The exception text replaces whatever messages had accumulated before the failure.
            str_mensaje = ex.Message
            Return str_mensaje
        End Try

    End Function

#End Region
#Region "SET"
    ' SP_SET_INSERT_TBL_DIVISIONES
    Public Function F_SET_INSERT_TBL_DIVISIONES(ByVal pCVE_DIVISION As String, ByVal pDIV_DESCRIP_DIVISION As String, ByVal pDIV_USUARIOREGISTRO As String, ByVal str_NombreDataBase As String) As String

        Dim str_mensaje As String
        Dim str_ID_Insertado As String
        ' These first instances are replaced inside the Try. If building the real connection
        ' fails, the catch still has this object to call Close on.
        Dim obj_ConeccionSQL As New SqlConnection
        Dim obj_ComandoSQL As New SqlCommand
        Dim obj_Parameter As New SqlParameter
        ' Checks the key, the description and the registering user; this operation takes no
        ' status.
        str_mensaje = Validar_Datos_Insert_TBL_DIVISIONES(pCVE_DIVISION, pDIV_DESCRIP_DIVISION, pDIV_USUARIOREGISTRO)
        If str_mensaje = "" Then
            Try

                'Hacemos la coneccion con la base de datos
                obj_ConeccionSQL = New SqlConnection(str_NombreDataBase)
                'Le decimos que va ha ejecutar un comando de SQL
                obj_ComandoSQL = New SqlCommand("SP_SET_INSERT_TBL_DIVISIONES ", obj_ConeccionSQL)
                ' StoredProcedure makes the command text a procedure name and binds the parameters
                ' below by name, unlike the quoted EXEC strings elsewhere in this class. The
                ' connection above takes str_NombreDataBase as its connection string.
                obj_ComandoSQL.CommandType = CommandType.StoredProcedure

                'Parametro de conversacion

                obj_Parameter = New SqlParameter("@PIN_CVE_DIVISION", SqlDbType.NVarChar, 100)
                ' Inputs are declared as NVarChar of size 100, wider than the 3, 50 and 30
                ' character limits, so the validator is what enforces those lengths.
                obj_Parameter.Direction = ParameterDirection.Input
                obj_Parameter.Value = pCVE_DIVISION
                obj_ComandoSQL.Parameters.Add(obj_Parameter)


                obj_Parameter = New SqlParameter("@PIN_DIV_DESCRIP_DIVISION", SqlDbType.NVarChar, 100)
                obj_Parameter.Direction = ParameterDirection.Input
                obj_Parameter.Value = pDIV_DESCRIP_DIVISION
                obj_ComandoSQL.Parameters.Add(obj_Parameter)


                obj_Parameter = New SqlParameter("@PIN_DIV_USUARIOREGISTRO", SqlDbType.NVarChar, 100)
                obj_Parameter.Direction = ParameterDirection.Input
                obj_Parameter.Value = pDIV_USUARIOREGISTRO
                obj_ComandoSQL.Parameters.Add(obj_Parameter)


                ' This output parameter receives the id the procedure assigns to the new row; no
                ' value is set on it before execution.
                obj_Parameter = New SqlParameter("@POU_ID_DIVISION", SqlDbType.Decimal, 100)
                obj_Parameter.Direction = ParameterDirection.Output
                obj_ComandoSQL.Parameters.Add(obj_Parameter)


                'Abrimos coneccion
                obj_ConeccionSQL.Open()
                'Ejecutamos la consulta en SQL
                obj_ComandoSQL.ExecuteNonQuery()
                'CerramsoConeccion
                obj_ConeccionSQL.Close()
                'Obtenemos el valor del parametro devuelto
                str_ID_Insertado = Convert.ToString(obj_ComandoSQL.Parameters("@POU_ID_DIVISION").Value)
                ' Output values stay readable after Close because ExecuteNonQuery has already
                ' completed. A decimal 12 comes back as "12", and a DBNull output converts to an
                ' empty string.
                Return str_ID_Insertado

            Catch ex As Exception
                ' Close does not throw on a connection that never opened or is already closed, so
                ' this line works whichever step failed.
                obj_ConeccionSQL.Close()
                M_Variables.str_mensaje = ex.Message
                ' The same String return carries the new id, validation messages or exception
                ' text, so callers must tell them apart by their content.
                Return M_Variables.str_mensaje
            End Try
        Else
            ' Validation messages come back as plain text here, not as an error DataSet as in the
            ' other public functions.
            Return str_mensaje
        End If

    End Function

    ''' <summary>
    ''' Uses the same "T" exemption and message accumulation as the query validator, and adds the
    ''' registering user, limited to 30 characters.
    ''' </summary>
    Private Function Validar_Datos_Insert_TBL_DIVISIONES(ByVal pCVE_DIVISION As String, ByVal pDIV_DESCRIP_DIVISION As String, ByVal pDIV_USUARIOREGISTRO As String) As String

        Dim str_mensaje As String = ""
        Try

            If pCVE_DIVISION <> "T" Then
                If pCVE_DIVISION = "" Or pCVE_DIVISION = " " Then
                    str_mensaje = str_mensaje & "El campo: pCVE_DIVISION, no acepta valor blanco o espacio. " & "<br>"
                End If
            End If
            If pCVE_DIVISION <> "T" Then
                If pCVE_DIVISION = "0" Then
                    str_mensaje = str_mensaje & "El campo: pCVE_DIVISION, no acepta valor CERO (0). " & "<br>"
                End If
            End If
            If pCVE_DIVISION <> "T" Then
                If pCVE_DIVISION.Length > 3 Then
                    str_mensaje = str_mensaje & "El campo: pCVE_DIVISION, supera la longitud permitida. Longitud Permitida: 3." & "<br>"
                End If
            End If

            If pDIV_DESCRIP_DIVISION <> "T" Then
                If pDIV_DESCRIP_DIVISION = "" Or pDIV_DESCRIP_DIVISION = " " Then
                    str_mensaje = str_mensaje & "El campo: pDIV_DESCRIP_DIVISION, no acepta valor blanco o espacio. " & "<br>"
                End If
            End If
            If pDIV_DESCRIP_DIVISION <> "T" Then
                If pDIV_DESCRIP_DIVISION = "0" Then
                    str_mensaje = str_mensaje & "El campo: pDIV_DESCRIP_DIVISION, no acepta valor CERO (0). " & "<br>"
                End If
            End If
            If pDIV_DESCRIP_DIVISION <> "T" Then
                If pDIV_DESCRIP_DIVISION.Length > 50 Then
                    str_mensaje = str_mensaje & "El campo: pDIV_DESCRIP_DIVISION, supera la longitud permitida. Longitud Permitida: 50." & "<br>"
                End If
            End If

            If pDIV_USUARIOREGISTRO <> "T" Then
                If pDIV_USUARIOREGISTRO = "" Or pDIV_USUARIOREGISTRO = " " Then
                    str_mensaje = str_mensaje & "El campo: pDIV_USUARIOREGISTRO, no acepta valor blanco o espacio. " & "<br>"
                End If
            End If
            If pDIV_USUARIOREGISTRO <> "T" Then
                If pDIV_USUARIOREGISTRO = "0" Then
                    str_mensaje = str_mensaje & "El campo: pDIV_USUARIOREGISTRO, no acepta valor CERO (0). " & "<br>"
                End If
            End If
            If pDIV_USUARIOREGISTRO <> "T" Then
                ' A 31-character user name adds this message; 30 characters pass.
                If pDIV_USUARIOREGISTRO.Length > 30 Then
                    str_mensaje = str_mensaje & "El campo: pDIV_USUARIOREGISTRO, supera la longitud permitida. Longitud Permitida: 30." & "<br>"
                End If
            End If

            Return str_mensaje

        Catch ex As Exception
            ' An exception, such as .Length on a Nothing argument, replaces all gathered messages
            ' with its own text.
            str_mensaje = ex.Message
            Return str_mensaje
        End Try

    End Function


    ' SP_SET_UPDATE_TBL_DIVISIONES
    Public Function F_SET_UPDATE_TBL_DIVISIONES(ByVal pID_DIVISION As String, ByVal pCVE_DIVISION As String, ByVal pDIV_DESCRIP_DIVISION As String, ByVal pDIV_USUARIOREGISTRO As String, ByVal pDIV_STATUS As String, ByVal str_NombreDataBase As String) As DataSet

        Dim ds_DatosDevueltos As New DataSet

        Dim str_mensaje As String
        ' Any of the five fields failing blocks the update. "T" skips a field's checks, but it is
        ' still written into the procedure call as literal text.
        str_mensaje = Validar_Datos_Update_TBL_DIVISIONES(pID_DIVISION, pCVE_DIVISION, pDIV_DESCRIP_DIVISION, pDIV_USUARIOREGISTRO, pDIV_STATUS)
        If str_mensaje = "" Then
            Try

                'Actualizamos la base de datos 
                str_cadenaSQL = "SP_SET_UPDATE_TBL_DIVISIONES '" & Replace(pID_DIVISION, "'", "''") & "', '" & Replace(pCVE_DIVISION, "'", "''") & "', '" & Replace(pDIV_DESCRIP_DIVISION, "'", "''") & "', '" & Replace(pDIV_USUARIOREGISTRO, "'", "''") & "', '" & Replace(pDIV_STATUS, "'", "''") & "'"
                ' All five values, the numeric id and status included, are sent as quoted text in
                ' positional order. EjecutaQuerySQL's result is returned as-is.
                ds_DatosDevueltos = EjecutaQuerySQL(str_cadenaSQL, str_NombreDataBase)
                Return ds_DatosDevueltos
            Catch ex As Exception
                M_Variables.str_mensaje = ex.Message
                Return FG_Validaciones.CreaDataSetError("0", M_Variables.str_mensaje)
            End Try
        Else
            ' Validation failures again become a "0" error DataSet, so this function returns a
            ' DataSet on every path.
            Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
        End If

    End Function

    ''' <summary>
    ''' Key, description and status follow the same rules as the GET validator, id and user those
    ''' of the status update, and messages accumulate the same way.
    ''' </summary>
    Private Function Validar_Datos_Update_TBL_DIVISIONES(ByVal pID_DIVISION As String, ByVal pCVE_DIVISION As String, ByVal pDIV_DESCRIP_DIVISION As String, ByVal pDIV_USUARIOREGISTRO As String, ByVal pDIV_STATUS As String) As String

        Dim str_mensaje As String = ""
        Try

            ' The id must be non-blank, not exactly "0", not negative under Val, and free of a "."
            ' after its first character. "12" passes, while "-3" and "1.0" each add a message.
            If pID_DIVISION <> "T" Then
                If pID_DIVISION = "" Or pID_DIVISION = " " Then
                    str_mensaje = str_mensaje & "El campo: pID_DIVISION, no acepta valor blanco o espacio. " & "<br>"
                End If
            End If
            If pID_DIVISION <> "T" Then
                If pID_DIVISION = "0" Then
                    str_mensaje = str_mensaje & "El campo: pID_DIVISION, no acepta valor CERO (0). " & "<br>"
                End If
            End If
            If pID_DIVISION <> "T" Then
                If Val(pID_DIVISION) < 0 Then
                    str_mensaje = str_mensaje & "El campo: pID_DIVISION, no se aceptan valores negativos. " & "<br>"
                End If
            End If
            If pID_DIVISION <> "T" Then
                If pID_DIVISION.IndexOf(".", 0) > 0 Then
                    str_mensaje = str_mensaje & "El campo: pID_DIVISION, no se aceptan valores decimales. " & "<br>"
                End If
            End If

            If pCVE_DIVISION <> "T" Then
                If pCVE_DIVISION = "" Or pCVE_DIVISION = " " Then
                    str_mensaje = str_mensaje & "El campo: pCVE_DIVISION, no acepta valor blanco o espacio. " & "<br>"
                End If
            End If
            If pCVE_DIVISION <> "T" Then
                If pCVE_DIVISION = "0" Then
                    str_mensaje = str_mensaje & "El campo: pCVE_DIVISION, no acepta valor CERO (0). " & "<br>"
                End If
            End If
            If pCVE_DIVISION <> "T" Then
                If pCVE_DIVISION.Length > 3 Then
                    str_mensaje = str_mensaje & "El campo: pCVE_DIVISION, supera la longitud permitida. Longitud Permitida: 3." & "<br>"
                End If
            End If

            If pDIV_DESCRIP_DIVISION <> "T" Then
                If pDIV_DESCRIP_DIVISION = "" Or pDIV_DESCRIP_DIVISION = " " Then
                    str_mensaje = str_mensaje & "El campo: pDIV_DESCRIP_DIVISION, no acepta valor blanco o espacio. " & "<br>"
                End If
            End If
            If pDIV_DESCRIP_DIVISION <> "T" Then
                If pDIV_DESCRIP_DIVISION = "0" Then
                    str_mensaje = str_mensaje & "El campo: pDIV_DESCRIP_DIVISION, no acepta valor CERO (0). " & "<br>"
                End If
            End If
            If pDIV_DESCRIP_DIVISION <> "T" Then
                If pDIV_DESCRIP_DIVISION.Length > 50 Then
                    str_mensaje = str_mensaje & "El campo: pDIV_DESCRIP_DIVISION, supera la longitud permitida. Longitud Permitida: 50." & "<br>"
                End If
            End If

            If pDIV_USUARIOREGISTRO <> "T" Then
                If pDIV_USUARIOREGISTRO = "" Or pDIV_USUARIOREGISTRO = " " Then
                    str_mensaje = str_mensaje & "El campo: pDIV_USUARIOREGISTRO, no acepta valor blanco o espacio. " & "<br>"
                End If
            End If
            If pDIV_USUARIOREGISTRO <> "T" Then
                If pDIV_USUARIOREGISTRO = "0" Then
                    str_mensaje = str_mensaje & "El campo: pDIV_USUARIOREGISTRO, no acepta valor CERO (0). " & "<br>"
                End If
            End If
            If pDIV_USUARIOREGISTRO <> "T" Then
                If pDIV_USUARIOREGISTRO.Length > 30 Then
                    str_mensaje = str_mensaje & "El campo: pDIV_USUARIOREGISTRO, supera la longitud permitida. Longitud Permitida: 30." & "<br>"
                End If
            End If

            If pDIV_STATUS <> "T" Then
                If pDIV_STATUS = "" Or pDIV_STATUS = " " Then
                    str_mensaje = str_mensaje & "El campo: pDIV_STATUS, no acepta valor blanco o espacio. " & "<br>"
                End If
            End If
            If pDIV_STATUS <> "T" Then
                If pDIV_STATUS = "0" Then
                    str_mensaje = str_mensaje & "El campo: pDIV_STATUS, no acepta valor CERO (0). " & "<br>"
                End If
            End If
            If pDIV_STATUS <> "T" Then
                ' Status "-1" fails here and "2" passes. "0" adds only the zero message above,
                ' because Val("0") is not below zero.
                If Val(pDIV_STATUS) < 0 Then
                    str_mensaje = str_mensaje & "El campo: pDIV_STATUS, no se aceptan valores negativos. " & "<br>"
                End If
            End If
            If pDIV_STATUS <> "T" Then
                If pDIV_STATUS.IndexOf(".", 0) > 0 Then
                    str_mensaje = str_mensaje & "El campo: pDIV_STATUS, no se aceptan valores decimales. " & "<br>"
                End If
            End If
            Return str_mensaje

        Catch ex As Exception
            ' As in the other validators, a thrown exception discards the earlier messages.
            str_mensaje = ex.Message
            Return str_mensaje
        End Try

    End Function

    ' SP_SET_UPDATE_TBL_DIVISIONES_STS
    Public Function F_SET_UPDATE_STS_TBL_DIVISIONES(ByVal pID_DIVISION As String, ByVal pDIV_USUARIOREGISTRO As String, ByVal pDIV_STATUS As String, ByVal str_NombreDataBase As String) As DataSet

        Dim ds_DatosDevueltos As New DataSet

        Dim str_mensaje As String
        ' Only the id, the user and the status are checked and sent; the key and description are
        ' not part of this call.
        str_mensaje = Validar_Datos_Update_Sts_TBL_DIVISIONES(pID_DIVISION, pDIV_USUARIOREGISTRO, pDIV_STATUS)
        If str_mensaje = "" Then
            Try

                'Actualizamos la base de datos 
                str_cadenaSQL = "SP_SET_UPDATE_TBL_DIVISIONES_STS '" & Replace(pID_DIVISION, "'", "''") & "', '" & Replace(pDIV_USUARIOREGISTRO, "'", "''") & "', '" & Replace(pDIV_STATUS, "'", "''") & "' "
                ' Arguments go in id, user, status order, each quoted with single quotes doubled;
                ' the trailing space does not change the call.
                ds_DatosDevueltos = EjecutaQuerySQL(str_cadenaSQL, str_NombreDataBase)
                Return ds_DatosDevueltos
            Catch ex As Exception
                M_Variables.str_mensaje = ex.Message
                Return FG_Validaciones.CreaDataSetError("0", M_Variables.str_mensaje)
            End Try
        Else
            ' Failed validation returns through the same "0" error-DataSet path as the other
            ' DataSet-returning functions.
            Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
        End If

    End Function

    ''' <summary>
    ''' Applies the same id, user and status rules as the full-update validator, so a rule change
    ''' must be made in both places.
    ''' </summary>
    Private Function Validar_Datos_Update_Sts_TBL_DIVISIONES(ByVal pID_DIVISION As String, ByVal pDIV_USUARIOREGISTRO As String, ByVal pDIV_STATUS As String) As String

        Dim str_mensaje As String = ""
        Try

            If pID_DIVISION <> "T" Then
                If pID_DIVISION = "" Or pID_DIVISION = " " Then
                    str_mensaje = str_mensaje & "El campo: pID_DIVISION, no acepta valor blanco o espacio. " & "<br>"
                End If
            End If
            If pID_DIVISION <> "T" Then
                If pID_DIVISION = "0" Then
                    str_mensaje = str_mensaje & "El campo: pID_DIVISION, no acepta valor CERO (0). " & "<br>"
                End If
            End If
            If pID_DIVISION <> "T" Then
                If Val(pID_DIVISION) < 0 Then
                    str_mensaje = str_mensaje & "El campo: pID_DIVISION, no se aceptan valores negativos. " & "<br>"
                End If
            End If
            If pID_DIVISION <> "T" Then
                If pID_DIVISION.IndexOf(".", 0) > 0 Then
                    str_mensaje = str_mensaje & "El campo: pID_DIVISION, no se aceptan valores decimales. " & "<br>"
                End If
            End If

            If pDIV_USUARIOREGISTRO <> "T" Then
                If pDIV_USUARIOREGISTRO = "" Or pDIV_USUARIOREGISTRO = " " Then
                    str_mensaje = str_mensaje & "El campo: pDIV_USUARIOREGISTRO, no acepta valor blanco o espacio. " & "<br>"
                End If
            End If
            If pDIV_USUARIOREGISTRO <> "T" Then
                If pDIV_USUARIOREGISTRO = "0" Then
                    str_mensaje = str_mensaje & "El campo: pDIV_USUARIOREGISTRO, no acepta valor CERO (0). " & "<br>"
                End If
            End If
            If pDIV_USUARIOREGISTRO <> "T" Then
                ' The registering user is limited to 30 characters, the same as in the insert and
                ' full-update validators.
                If pDIV_USUARIOREGISTRO.Length > 30 Then
                    str_mensaje = str_mensaje & "El campo: pDIV_USUARIOREGISTRO, supera la longitud permitida. Longitud Permitida: 30." & "<br>"
                End If
            End If

            If pDIV_STATUS <> "T" Then
                If pDIV_STATUS = "" Or pDIV_STATUS = " " Then
                    str_mensaje = str_mensaje & "El campo: pDIV_STATUS, no acepta valor blanco o espacio. " & "<br>"
                End If
            End If
            If pDIV_STATUS <> "T" Then
                If pDIV_STATUS = "0" Then
                    str_mensaje = str_mensaje & "El campo: pDIV_STATUS, no acepta valor CERO (0). " & "<br>"
                End If
            End If
            If pDIV_STATUS <> "T" Then
                If Val(pDIV_STATUS) < 0 Then
                    str_mensaje = str_mensaje & "El campo: pDIV_STATUS, no se aceptan valores negativos. " & "<br>"
                End If
            End If
            If pDIV_STATUS <> "T" Then
                ' "3.0" is flagged as decimal even though Val gives a whole number, because this
                ' test looks only for the dot.
                If pDIV_STATUS.IndexOf(".", 0) > 0 Then
                    str_mensaje = str_mensaje & "El campo: pDIV_STATUS, no se aceptan valores decimales. " & "<br>"
                End If
            End If
            Return str_mensaje

        Catch ex As Exception
            ' Returns the exception text alone, which is non-empty, so the status update does not
            ' run.
            str_mensaje = ex.Message
            Return str_mensaje
        End Try

    End Function

#End Region

End Class
