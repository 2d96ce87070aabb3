''' <summary>
''' Reads, inserts and updates rows of TBL_OPCIONES_USUARIOS through stored procedures, checking the
''' string arguments first. Every public method except F_SP_GET_TBL_OPCIONES_USUARIOS_JOIN first
''' runs its matching private validator. A validator returns an empty string when every check
''' passes, or joined messages that each end in "&lt;br&gt;"; only an empty result lets the database
''' call run. Reads and updates build a text command with single quotes doubled and pass it to
''' TraeDataSetSQL or EjecutaQuerySQL, returning failures as a DataSet from
''' FG_Validaciones.CreaDataSetError. The insert instead uses a parameterized SqlCommand and returns
''' a String. str_cadenaSQL and str_mensaje are written here but not declared in this class, so each
''' call overwrites whatever they held before.
''' </summary>
Public Class C_TBL_OPCIONES_USUARIOS

    '**********************************************************************************************
    'Funcion para leer los valores de la tabla TBL_OPCIONES_USUARIOS de la base de datos
    '**********************************************************************************************
    Public Function F_GET_TBL_OPCIONES_USUARIOS(ByVal pID_OPCIONES_USUARIOS As String, _
                                                ByVal pID_OPCION As String, _
                                                ByVal pID_NUMUSR As String, _
                                                ByVal pOPCU_STATUS As String, _
                                                ByVal str_NombreDataBase As String) As DataSet
        Dim dtsDatos As New DataSet
        ' Validation runs before any SQL is built. A non-empty result means at least one check
        ' failed, or the validator caught an exception, and the database is never contacted.
        Dim mensaje As String = Validar_Datos_Get_TBL_OPCIONES_USUARIOS(pID_OPCIONES_USUARIOS, pID_OPCION, pID_NUMUSR, pOPCU_STATUS)
        'Sino Hay error de Validacion Traemos datos
        If mensaje = "" Then
            ' Any exception from building or running the command becomes an error DataSet, so this
            ' method returns a DataSet on every path. Callers must look inside it to tell real
            ' rows from an error.
            Try
                ' The procedure gets its arguments in the order ID_OPCIONES_USUARIOS, ID_NUMUSR,
                ' ID_OPCION, STATUS, which differs from this method's parameter order; keep that
                ' order when editing. Doubling single quotes keeps each value inside its literal:
                ' an input of O'Neil is sent as 'O''Neil'. The value "T", which the validator lets
                ' through, is sent as 'T'.
                str_cadenaSQL = "SP_GET_TBL_OPCIONES_USUARIOS " & _
                "'" & Replace(pID_OPCIONES_USUARIOS, "'", "''") & "', " & _
                "'" & Replace(pID_NUMUSR, "'", "''") & "', " & _
                "'" & Replace(pID_OPCION, "'", "''") & "', '" & Replace(pOPCU_STATUS, "'", "''") & "'"

                'funcion en M_Funciones que ejecuta un SP y devuelve un Dataset
                dtsDatos = TraeDataSetSQL(str_cadenaSQL, str_NombreDataBase)
                ' The DataSet is returned as TraeDataSetSQL produced it; no rows or columns are
                ' checked here.
                Return dtsDatos
            Catch ex As Exception
                ' str_mensaje is not a local, so the last exception text stays in it after this
                ' method returns, until another call overwrites it.
                str_mensaje = ex.Message
                ' The code "0" and the exception text are packed by
                ' FG_Validaciones.CreaDataSetError into a DataSet that stands in for the query
                ' results.
                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        Else
            ' Validation messages reach the caller through the same "0" error DataSet as
            ' exceptions, so both failure kinds have the same shape. The message text may hold
            ' several "<br>"-separated entries.
            Return FG_Validaciones.CreaDataSetError("0", mensaje)
        End If

    End Function

    '**********************************************************************************************
    'Funcion para Insertar valores en la tabla TBL_OPCIONES_USUARIOS de la base de datos
    '**********************************************************************************************
    Public Function F_SET_INSERT_TBL_OPCIONES_USUARIOS(ByVal pID_OPCION As String, _
                                                       ByVal pID_NUMUSR As String, _
                                                       ByVal pOPCU_USUARIO As String, _
                                                       ByVal str_NombreDataBase As String) As String
        Dim mensaje As String
        ' ID_OPCION and ID_NUMUSR must be positive whole numbers, and OPCU_USUARIO must be
        ' non-numeric text of at most 25 characters. Each may instead be "T".
        mensaje = Validar_Datos_Insert_TBL_OPCIONES_USUARIOS(pID_OPCION, pID_NUMUSR, pOPCU_USUARIO)
        'Sino Hay error de Validacion Traemos datos
        If mensaje = "" Then
            ' The connection is created before Try so the Catch block can reach it and close it.
            ' Because it is already an object here, the Close in Catch cannot hit a null
            ' reference. The real connection replaces it further down.
            Dim sqlConexion As New SqlClient.SqlConnection
            Try
                ' These starting objects are thrown away and rebuilt below; only the later
                ' instances are used.
                Dim cmdGrabar As New SqlClient.SqlCommand
                Dim prmParameter As New SqlClient.SqlParameter
                Dim pstrValorRegreso As String
                Dim pstrCadena As String

                'creamos la conexión a la base de datos
                pstrCadena = str_NombreDataBase
                ' Here str_NombreDataBase is given to SqlConnection as the complete connection
                ' string.
                sqlConexion = New SqlClient.SqlConnection(pstrCadena)

                'creamos un commando para comunicarnos con la base
                cmdGrabar = New SqlClient.SqlCommand("SP_SET_INSERT_TBL_OPCIONES_USUARIOS ", sqlConexion)

                'Le decimos que vamos a llamar a un stored procedure
                cmdGrabar.CommandType = CommandType.StoredProcedure

                'Creamos los parametros
                prmParameter = New SqlClient.SqlParameter("@PIN_ID_OPCION", SqlDbType.NVarChar, 100)
                ' Each input is declared NVarChar of size 100 and carries the validated string
                ' unchanged. No conversion to a number happens in this method, even for the
                ' identifiers.
                prmParameter.Direction = ParameterDirection.Input
                prmParameter.Value = pID_OPCION
                cmdGrabar.Parameters.Add(prmParameter)

                ' ID_NUMUSR passed validation as a positive whole number, or is the literal "T",
                ' and goes in as text.
                prmParameter = New SqlClient.SqlParameter("@PIN_ID_NUMUSR", SqlDbType.NVarChar, 100)
                prmParameter.Direction = ParameterDirection.Input
                prmParameter.Value = pID_NUMUSR
                cmdGrabar.Parameters.Add(prmParameter)

                ' Validation limits the user name to 25 characters, below the declared size of
                ' 100, so values that pass never reach the size limit.
                prmParameter = New SqlClient.SqlParameter("@PIN_OPCU_USUARIO", SqlDbType.NVarChar, 100)
                prmParameter.Direction = ParameterDirection.Input
                prmParameter.Value = pOPCU_USUARIO
                cmdGrabar.Parameters.Add(prmParameter)

                ' The output parameter needs an explicit size because ADO.NET rejects a
                ' variable-length output parameter of size 0 at execution. It carries the
                ' procedure's result back after ExecuteNonQuery.
                prmParameter = New SqlClient.SqlParameter("@POU_ID_OPCIONES_USUARIOS", SqlDbType.NVarChar, 100)
                ' With Output direction and no Value set, only the procedure writes to this
                ' parameter. Its content is read once the command has run.
                prmParameter.Direction = ParameterDirection.Output
                cmdGrabar.Parameters.Add(prmParameter)

                'abrirmos la conexión
                sqlConexion.Open()

                'ejecutamos la "consulta"
                cmdGrabar.ExecuteNonQuery()

                'cerramos la conexión
                sqlConexion.Close()

                'mensaje de regreso 
                pstrValorRegreso = Convert.ToString(cmdGrabar.Parameters("@POU_ID_OPCIONES_USUARIOS").Value)

                ' The output value is read after Close because output parameters are filled when
                ' ExecuteNonQuery returns, not while the connection is open. Convert.ToString
                ' turns a DBNull result into an empty string, so an unset output comes back as "".
                Return pstrValorRegreso

            Catch ex As Exception
                ' SqlConnection.Close does not throw on a connection that was never opened. This
                ' line therefore runs the same way whether the failure came before or after Open.
                sqlConexion.Close()
                ' The shared str_mensaje keeps the exception text, just as in the
                ' DataSet-returning methods.
                str_mensaje = ex.Message

                ' The exception text is returned in the same String that carries the new ID on
                ' success. Callers can tell the cases apart only by content, for example by
                ' checking whether the result is numeric.
                Return str_mensaje
            End Try
        Else
            ' Validation messages are returned as a plain string, each ending in "<br>". An ID, an
            ' exception message and a list of validation messages all share this return type.
            Return mensaje
        End If

    End Function

    '**********************************************************************************************
    'Funcion para actualizar valores en la tabla TBL_OPCIONES_USUARIOS de la base de datos
    '**********************************************************************************************
    Public Function F_SET_UPDATE_TBL_OPCIONES_USUARIOS(ByVal pID_OPCIONES_USUARIOS As String, _
                                             ByVal pID_OPCION As String, _
                                             ByVal pID_NUMUSR As String, _
                                             ByVal pOPCU_USUARIO As String, _
                                             ByVal pOPCU_STATUS As String, _
                                             ByVal str_NombreDataBase As String) As DataSet
        Dim dtsDatos As New DataSet
        ' All five arguments are checked: the two identifiers, ID_NUMUSR and STATUS must be
        ' positive whole numbers, and OPCU_USUARIO must be non-numeric text of 1 to 25 characters,
        ' unless an argument is "T".
        Dim mensaje As String = Validar_Datos_Update_TBL_OPCIONES_USUARIOS(pID_OPCIONES_USUARIOS, pID_OPCION, pID_NUMUSR, pOPCU_USUARIO, pOPCU_STATUS)
        'Sino Hay error de Validacion Traemos datos
        If mensaje = "" Then
            Try
                ' Unlike the read, the arguments here go in the same order as this method's
                ' parameters: ID_OPCIONES_USUARIOS, ID_OPCION, ID_NUMUSR, OPCU_USUARIO, STATUS.
                ' Each is wrapped in quotes with its inner quotes doubled.
                str_cadenaSQL = "SP_SET_UPDATE_TBL_OPCIONES_USUARIOS " & _
                "'" & Replace(pID_OPCIONES_USUARIOS, "'", "''") & "', " & _
                "'" & Replace(pID_OPCION, "'", "''") & "', " & _
                "'" & Replace(pID_NUMUSR, "'", "''") & "', " & _
                "'" & Replace(pOPCU_USUARIO, "'", "''") & "', " & _
                "'" & Replace(pOPCU_STATUS, "'", "''") & "'"

                'funcion en M_Funciones que ejecuta un SP y devuelve un Dataset
                dtsDatos = EjecutaQuerySQL(str_cadenaSQL, str_NombreDataBase)
                ' The DataSet returned here comes from EjecutaQuerySQL, not from TraeDataSetSQL as
                ' in the reads. It is passed back to the caller unchanged.
                Return dtsDatos
            Catch ex As Exception
                ' The text goes into the shared str_mensaje before the error DataSet is built from
                ' it.
                str_mensaje = ex.Message
                ' Exceptions from the update come back in the same "0" error DataSet shape as
                ' validation failures below.
                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        Else
            ' Reached only when the validator returned text; no SQL was built or sent.
            Return FG_Validaciones.CreaDataSetError("0", mensaje)
        End If

    End Function


    '**********************************************************************************************
    'Funcion para actualizar valores en la tabla TBL_OPCIONES_USUARIOS de la base de datos
    '**********************************************************************************************
    Public Function F_SET_UPDATE_STS_TBL_OPCIONES_USUARIOS(ByVal pID_OPCIONES_USUARIOS As String, _
                                                           ByVal pOPCU_USUARIO As String, _
                                                           ByVal pOPCU_STATUS As String, _
                                                           ByVal str_NombreDataBase As String) As DataSet
        Dim dtsDatos As New DataSet
        ' Only the row identifier, the user name and the status are checked here. The identifier
        ' and status must be positive whole numbers; the user name must be non-numeric text of at
        ' most 25 characters.
        Dim mensaje As String = Validar_Datos_Update_Sts_TBL_OPCIONES_USUARIOS(pID_OPCIONES_USUARIOS, pOPCU_USUARIO, pOPCU_STATUS)
        'Sino Hay error de Validacion Traemos datos
        If mensaje = "" Then
            Try
                ' This calls the _STS procedure with three quoted arguments in parameter order:
                ' ID_OPCIONES_USUARIOS, OPCU_USUARIO, STATUS. Quote doubling works the same way as
                ' in the full update.
                str_cadenaSQL = "SP_SET_UPDATE_TBL_OPCIONES_USUARIOS_STS " & _
                "'" & Replace(pID_OPCIONES_USUARIOS, "'", "''") & "', " & _
                "'" & Replace(pOPCU_USUARIO, "'", "''") & "', " & _
                "'" & Replace(pOPCU_STATUS, "'", "''") & "' "
                'funcion en M_Funciones que ejecuta un SP y devuelve un Dataset
                dtsDatos = EjecutaQuerySQL(str_cadenaSQL, str_NombreDataBase)
                ' As in the full update, the DataSet from EjecutaQuerySQL is returned without
                ' inspection.
                Return dtsDatos
            Catch ex As Exception
                str_mensaje = ex.Message
                ' Exception text is stored in the shared str_mensaje and wrapped with code "0".
                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        Else
            ' Validation failures use the same error DataSet as exceptions.
            Return FG_Validaciones.CreaDataSetError("0", mensaje)
        End If

    End Function

    '**********************************************************************************************
    'Funcion para Validar Datos de entrada para los valores de la tabla TBL_OPCIONES_USUARIOS de la base de datos
    '**********************************************************************************************
    Private Function Validar_Datos_Get_TBL_OPCIONES_USUARIOS(ByVal pID_OPCIONES_USUARIOS As String, _
                                             ByVal pID_OPCION As String, _
                                             ByVal pID_NUMUSR As String, _
                                             ByVal pOPCU_STATUS As String) As String
        ' Messages build up in this string, so one argument can add several entries. An empty
        ' string at the end is the only success signal the public methods check.
        Dim str_mensaje_error As String = ""
        Try
            ' "T" skips every check on this argument and is sent to the procedure unchanged. Blank
            ' means exactly "" or a single space; "  " with two spaces is not caught here but
            ' fails the numeric test next.
            If pID_OPCIONES_USUARIOS <> "T" Then
                If pID_OPCIONES_USUARIOS = "" Or pID_OPCIONES_USUARIOS = " " Then
                    str_mensaje_error = str_mensaje_error & "El campo: pID_OPCIONES_USUARIOS, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pID_OPCIONES_USUARIOS <> "T" Then
                ' IsNumeric rejects text such as "abc", adding only this message, because
                ' Val("abc") is 0 and the text has no dot. A value like "-5" passes here and is
                ' caught by the negative test instead.
                If Not IsNumeric(pID_OPCIONES_USUARIOS) Then
                    str_mensaje_error = str_mensaje_error & "El campo: pID_OPCIONES_USUARIOS, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pID_OPCIONES_USUARIOS <> "T" Then
                ' Only the exact text "0" matches this comparison.
                If pID_OPCIONES_USUARIOS = "0" Then
                    str_mensaje_error = str_mensaje_error & "El campo: pID_OPCIONES_USUARIOS, no acepta valor CERO (0). <br>"
                End If
            End If
            If pID_OPCIONES_USUARIOS <> "T" Then
                ' Val reads the leading number, so "-5" gives -5 and adds the negative message.
                ' Text that is not numeric gives 0 and adds nothing here.
                If Val(pID_OPCIONES_USUARIOS) < 0 Then
                    str_mensaje_error = str_mensaje_error & "El campo: pID_OPCIONES_USUARIOS, no se aceptan valores negativos. <br>"
                End If
            End If
            If pID_OPCIONES_USUARIOS <> "T" Then
                ' IndexOf gives the position of the first dot. In "1.5" that is 1, which is above
                ' 0, so the decimal message is added. "-1.5" collects both the negative and the
                ' decimal messages.
                If pID_OPCIONES_USUARIOS.IndexOf(".", 0) > 0 Then
                    str_mensaje_error = str_mensaje_error & "El campo: pID_OPCIONES_USUARIOS, no se aceptan valores decimales. <br>"
                End If
            End If
            ' ID_OPCION goes through the same five checks in the same order, each skipped when the
            ' value is "T".
            If pID_OPCION <> "T" Then
                If pID_OPCION = "" Or pID_OPCION = " " Then
                    str_mensaje_error = str_mensaje_error & "El campo: pID_OPCION, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pID_OPCION <> "T" Then
                If Not IsNumeric(pID_OPCION) Then
                    str_mensaje_error = str_mensaje_error & "El campo: pID_OPCION, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pID_OPCION <> "T" Then
                If pID_OPCION = "0" Then
                    str_mensaje_error = str_mensaje_error & "El campo: pID_OPCION, no acepta valor CERO (0). <br>"
                End If
            End If
            If pID_OPCION <> "T" Then
                If Val(pID_OPCION) < 0 Then
                    str_mensaje_error = str_mensaje_error & "El campo: pID_OPCION, no se aceptan valores negativos. <br>"
                End If
            End If
            If pID_OPCION <> "T" Then
                If pID_OPCION.IndexOf(".", 0) > 0 Then
                    str_mensaje_error = str_mensaje_error & "El campo: pID_OPCION, no se aceptan valores decimales. <br>"
                End If
            End If
            ' ID_NUMUSR repeats the five numeric checks.
            If pID_NUMUSR <> "T" Then
                If pID_NUMUSR = "" Or pID_NUMUSR = " " Then
                    str_mensaje_error = str_mensaje_error & "El campo: pID_NUMUSR, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pID_NUMUSR <> "T" Then
                If Not IsNumeric(pID_NUMUSR) Then
                    str_mensaje_error = str_mensaje_error & "El campo: pID_NUMUSR, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pID_NUMUSR <> "T" Then
                If pID_NUMUSR = "0" Then
                    str_mensaje_error = str_mensaje_error & "El campo: pID_NUMUSR, no acepta valor CERO (0). <br>"
                End If
            End If
            If pID_NUMUSR <> "T" Then
                If Val(pID_NUMUSR) < 0 Then
                    str_mensaje_error = str_mensaje_error & "El campo: pID_NUMUSR, no se aceptan valores negativos. <br>"
                End If
            End If
            If pID_NUMUSR <> "T" Then
                If pID_NUMUSR.IndexOf(".", 0) > 0 Then
                    str_mensaje_error = str_mensaje_error & "El campo: pID_NUMUSR, no se aceptan valores decimales. <br>"
                End If
            End If
            ' OPCU_STATUS is treated as a positive whole number as well, so a status of "0" or
            ' "-1" is rejected before the query runs.
            If pOPCU_STATUS <> "T" Then
                If pOPCU_STATUS = "" Or pOPCU_STATUS = " " Then
                    str_mensaje_error = str_mensaje_error & "El campo: pOPCU_STATUS, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pOPCU_STATUS <> "T" Then
                If Not IsNumeric(pOPCU_STATUS) Then
                    str_mensaje_error = str_mensaje_error & "El campo: pOPCU_STATUS, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pOPCU_STATUS <> "T" Then
                If pOPCU_STATUS = "0" Then
                    str_mensaje_error = str_mensaje_error & "El campo: pOPCU_STATUS, no acepta valor CERO (0). <br>"
                End If
            End If
            If pOPCU_STATUS <> "T" Then
                If Val(pOPCU_STATUS) < 0 Then
                    str_mensaje_error = str_mensaje_error & "El campo: pOPCU_STATUS, no se aceptan valores negativos. <br>"
                End If
            End If
            If pOPCU_STATUS <> "T" Then
                If pOPCU_STATUS.IndexOf(".", 0) > 0 Then
                    str_mensaje_error = str_mensaje_error & "El campo: pOPCU_STATUS, no se aceptan valores decimales. <br>"
                End If
            End If

            ' Returns "" when no check added text; the caller then builds and runs the query.
            Return str_mensaje_error
        Catch ex As Exception
            ' Any exception throws away the messages gathered so far and returns its own text
            ' instead. With a Nothing argument, a member call such as IndexOf throws, so the
            ' result is still non-empty and the query is skipped.
            str_mensaje_error = ex.Message
            Return str_mensaje_error
        End Try
    End Function

    '**********************************************************************************************
    'Funcion para Validar Datos de entrada para insertar valores en la tabla TBL_OPCIONES_USUARIOS de la base de datos
    '**********************************************************************************************
    Private Function Validar_Datos_Insert_TBL_OPCIONES_USUARIOS(ByVal pID_OPCION As String, _
                                                               ByVal pID_NUMUSR As String, _
                                                               ByVal pOPCU_USUARIO As String) As String
        ' Checks the insert arguments. The result is returned unchanged as the insert's String
        ' result when it is non-empty.
        Dim str_mensaje_error As String = ""
        Try
            ' ID_OPCION gets the blank, numeric, zero, negative and decimal checks, each skipped
            ' for "T".
            If pID_OPCION <> "T" Then
                If pID_OPCION = "" Or pID_OPCION = " " Then
                    str_mensaje_error = str_mensaje_error & "El campo: pID_OPCION, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pID_OPCION <> "T" Then
                If Not IsNumeric(pID_OPCION) Then
                    str_mensaje_error = str_mensaje_error & "El campo: pID_OPCION, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pID_OPCION <> "T" Then
                If pID_OPCION = "0" Then
                    str_mensaje_error = str_mensaje_error & "El campo: pID_OPCION, no acepta valor CERO (0). <br>"
                End If
            End If
            If pID_OPCION <> "T" Then
                If Val(pID_OPCION) < 0 Then
                    str_mensaje_error = str_mensaje_error & "El campo: pID_OPCION, no se aceptan valores negativos. <br>"
                End If
            End If
            If pID_OPCION <> "T" Then
                If pID_OPCION.IndexOf(".", 0) > 0 Then
                    str_mensaje_error = str_mensaje_error & "El campo: pID_OPCION, no se aceptan valores decimales. <br>"
                End If
            End If
            ' ID_NUMUSR gets the same five checks as ID_OPCION.
            If pID_NUMUSR <> "T" Then
                If pID_NUMUSR = "" Or pID_NUMUSR = " " Then
                    str_mensaje_error = str_mensaje_error & "El campo: pID_NUMUSR, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pID_NUMUSR <> "T" Then
                If Not IsNumeric(pID_NUMUSR) Then
                    str_mensaje_error = str_mensaje_error & "El campo: pID_NUMUSR, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pID_NUMUSR <> "T" Then
                If pID_NUMUSR = "0" Then
                    str_mensaje_error = str_mensaje_error & "El campo: pID_NUMUSR, no acepta valor CERO (0). <br>"
                End If
            End If
            If pID_NUMUSR <> "T" Then
                If Val(pID_NUMUSR) < 0 Then
                    str_mensaje_error = str_mensaje_error & "El campo: pID_NUMUSR, no se aceptan valores negativos. <br>"
                End If
            End If
            If pID_NUMUSR <> "T" Then
                If pID_NUMUSR.IndexOf(".", 0) > 0 Then
                    str_mensaje_error = str_mensaje_error & "El campo: pID_NUMUSR, no se aceptan valores decimales. <br>"
                End If
            End If
            ' OPCU_USUARIO follows a text rule instead of a numeric one: it must not be blank,
            ' must not be accepted by IsNumeric, and must be at most 25 characters long.
            If pOPCU_USUARIO <> "T" Then
                If pOPCU_USUARIO = "" Or pOPCU_USUARIO = " " Then
                    str_mensaje_error = str_mensaje_error & "El campo: pOPCU_USUARIO, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pOPCU_USUARIO <> "T" Then
                ' "12" adds the texto message and "jdoe" passes. Because IsNumeric also accepts
                ' "0", a value of "0" collects both this message and the cero message below.
                If IsNumeric(pOPCU_USUARIO) Then
                    str_mensaje_error = str_mensaje_error & "El campo: pOPCU_USUARIO, solo se aceptan valores texto. <br>"
                End If
            End If
            If pOPCU_USUARIO <> "T" Then
                If pOPCU_USUARIO = "0" Then
                    str_mensaje_error = str_mensaje_error & "El campo: pOPCU_USUARIO, no acepta valor CERO (0). <br>"
                End If
            End If
            If pOPCU_USUARIO <> "T" Then
                ' A name of 26 characters adds the length message; 25 characters pass.
                If pOPCU_USUARIO.Length > 25 Then
                    str_mensaje_error = str_mensaje_error & "El campo: pOPCU_USUARIO, supera la longitud permitida. Longitud Permitida: 25.<br>"
                End If
            End If
            ' An empty return lets the insert open its connection.
            Return str_mensaje_error
        Catch ex As Exception
            ' A Nothing user name makes the Length call throw, so this text replaces the earlier
            ' messages.
            str_mensaje_error = ex.Message
            Return str_mensaje_error
        End Try
    End Function

    '**********************************************************************************************
    'Funcion para Validar Datos de entrada para actualizar valores en la tabla TBL_OPCIONES_USUARIOS de la base de datos
    '**********************************************************************************************
    Private Function Validar_Datos_Update_TBL_OPCIONES_USUARIOS(ByVal pID_OPCIONES_USUARIOS As String, _
                                                               ByVal pID_OPCION As String, _
                                                               ByVal pID_NUMUSR As String, _
                                                               ByVal pOPCU_USUARIO As String, _
                                                               ByVal pOPCU_STATUS As String) As String
        ' Combines the read and insert rules: the two identifiers, ID_NUMUSR and STATUS are
        ' numeric, and OPCU_USUARIO is non-numeric text of at most 25 characters.
        Dim str_mensaje_error As String = ""
        Try
            ' The row identifier must be a positive whole number or "T".
            If pID_OPCIONES_USUARIOS <> "T" Then
                If pID_OPCIONES_USUARIOS = "" Or pID_OPCIONES_USUARIOS = " " Then
                    str_mensaje_error = str_mensaje_error & "El campo: pID_OPCIONES_USUARIOS, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pID_OPCIONES_USUARIOS <> "T" Then
                If Not IsNumeric(pID_OPCIONES_USUARIOS) Then
                    str_mensaje_error = str_mensaje_error & "El campo: pID_OPCIONES_USUARIOS, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pID_OPCIONES_USUARIOS <> "T" Then
                If pID_OPCIONES_USUARIOS = "0" Then
                    str_mensaje_error = str_mensaje_error & "El campo: pID_OPCIONES_USUARIOS, no acepta valor CERO (0). <br>"
                End If
            End If
            If pID_OPCIONES_USUARIOS <> "T" Then
                If Val(pID_OPCIONES_USUARIOS) < 0 Then
                    str_mensaje_error = str_mensaje_error & "El campo: pID_OPCIONES_USUARIOS, no se aceptan valores negativos. <br>"
                End If
            End If
            If pID_OPCIONES_USUARIOS <> "T" Then
                If pID_OPCIONES_USUARIOS.IndexOf(".", 0) > 0 Then
                    str_mensaje_error = str_mensaje_error & "El campo: pID_OPCIONES_USUARIOS, no se aceptan valores decimales. <br>"
                End If
            End If
            ' ID_OPCION repeats the five numeric checks.
            If pID_OPCION <> "T" Then
                If pID_OPCION = "" Or pID_OPCION = " " Then
                    str_mensaje_error = str_mensaje_error & "El campo: pID_OPCION, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pID_OPCION <> "T" Then
                If Not IsNumeric(pID_OPCION) Then
                    str_mensaje_error = str_mensaje_error & "El campo: pID_OPCION, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pID_OPCION <> "T" Then
                If pID_OPCION = "0" Then
                    str_mensaje_error = str_mensaje_error & "El campo: pID_OPCION, no acepta valor CERO (0). <br>"
                End If
            End If
            If pID_OPCION <> "T" Then
                If Val(pID_OPCION) < 0 Then
                    str_mensaje_error = str_mensaje_error & "El campo: pID_OPCION, no se aceptan valores negativos. <br>"
                End If
            End If
            If pID_OPCION <> "T" Then
                If pID_OPCION.IndexOf(".", 0) > 0 Then
                    str_mensaje_error = str_mensaje_error & "El campo: pID_OPCION, no se aceptan valores decimales. <br>"
                End If
            End If
            ' ID_NUMUSR repeats the five numeric checks.
            If pID_NUMUSR <> "T" Then
                If pID_NUMUSR = "" Or pID_NUMUSR = " " Then
                    str_mensaje_error = str_mensaje_error & "El campo: pID_NUMUSR, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pID_NUMUSR <> "T" Then
                If Not IsNumeric(pID_NUMUSR) Then
                    str_mensaje_error = str_mensaje_error & "El campo: pID_NUMUSR, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pID_NUMUSR <> "T" Then
                If pID_NUMUSR = "0" Then
                    str_mensaje_error = str_mensaje_error & "El campo: pID_NUMUSR, no acepta valor CERO (0). <br>"
                End If
            End If
            If pID_NUMUSR <> "T" Then
                If Val(pID_NUMUSR) < 0 Then
                    str_mensaje_error = str_mensaje_error & "El campo: pID_NUMUSR, no se aceptan valores negativos. <br>"
                End If
            End If
            If pID_NUMUSR <> "T" Then
                If pID_NUMUSR.IndexOf(".", 0) > 0 Then
                    str_mensaje_error = str_mensaje_error & "El campo: pID_NUMUSR, no se aceptan valores decimales. <br>"
                End If
            End If
            ' As in the insert, the user name must be non-blank, non-numeric and at most 25
            ' characters.
            If pOPCU_USUARIO <> "T" Then
                If pOPCU_USUARIO = "" Or pOPCU_USUARIO = " " Then
                    str_mensaje_error = str_mensaje_error & "El campo: pOPCU_USUARIO, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pOPCU_USUARIO <> "T" Then
                If IsNumeric(pOPCU_USUARIO) Then
                    str_mensaje_error = str_mensaje_error & "El campo: pOPCU_USUARIO, solo se aceptan valores texto. <br>"
                End If
            End If
            If pOPCU_USUARIO <> "T" Then
                If pOPCU_USUARIO = "0" Then
                    str_mensaje_error = str_mensaje_error & "El campo: pOPCU_USUARIO, no acepta valor CERO (0). <br>"
                End If
            End If
            If pOPCU_USUARIO <> "T" Then
                ' 25 is the upper bound for the user name in each validator that checks it.
                If pOPCU_USUARIO.Length > 25 Then
                    str_mensaje_error = str_mensaje_error & "El campo: pOPCU_USUARIO, supera la longitud permitida. Longitud Permitida: 25.<br>"
                End If
            End If
            ' The status must be a positive whole number, as in the read validator.
            If pOPCU_STATUS <> "T" Then
                If pOPCU_STATUS = "" Or pOPCU_STATUS = " " Then
                    str_mensaje_error = str_mensaje_error & "El campo: pOPCU_STATUS, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pOPCU_STATUS <> "T" Then
                If Not IsNumeric(pOPCU_STATUS) Then
                    str_mensaje_error = str_mensaje_error & "El campo: pOPCU_STATUS, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pOPCU_STATUS <> "T" Then
                If pOPCU_STATUS = "0" Then
                    str_mensaje_error = str_mensaje_error & "El campo: pOPCU_STATUS, no acepta valor CERO (0). <br>"
                End If
            End If
            If pOPCU_STATUS <> "T" Then
                If Val(pOPCU_STATUS) < 0 Then
                    str_mensaje_error = str_mensaje_error & "El campo: pOPCU_STATUS, no se aceptan valores negativos. <br>"
                End If
            End If
            If pOPCU_STATUS <> "T" Then
                If pOPCU_STATUS.IndexOf(".", 0) > 0 Then
                    str_mensaje_error = str_mensaje_error & "El campo: pOPCU_STATUS, no se aceptan valores decimales. <br>"
                End If
            End If

            ' A combined result such as an invalid status plus an overlong name returns both
            ' messages joined, with each ending in "<br>".
            Return str_mensaje_error
        Catch ex As Exception
            ' Exception text replaces all gathered messages, as in the other validators.
            str_mensaje_error = ex.Message
            Return str_mensaje_error
        End Try
    End Function

    '**********************************************************************************************
    'Funcion para Validar Datos de entrada para actualizar valores en la tabla TBL_OPCIONES_USUARIOS de la base de datos
    '**********************************************************************************************
    Private Function Validar_Datos_Update_Sts_TBL_OPCIONES_USUARIOS(ByVal pID_OPCIONES_USUARIOS As String, _
                                                                    ByVal pOPCU_USUARIO As String, _
                                                                    ByVal pOPCU_STATUS As String) As String
        ' Applies the update rules to the three arguments the status update sends: identifier,
        ' user name and status.
        Dim str_mensaje_error As String = ""
        Try
            ' The identifier must be a positive whole number or "T".
            If pID_OPCIONES_USUARIOS <> "T" Then
                If pID_OPCIONES_USUARIOS = "" Or pID_OPCIONES_USUARIOS = " " Then
                    str_mensaje_error = str_mensaje_error & "El campo: pID_OPCIONES_USUARIOS, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pID_OPCIONES_USUARIOS <> "T" Then
                If Not IsNumeric(pID_OPCIONES_USUARIOS) Then
                    str_mensaje_error = str_mensaje_error & "El campo: pID_OPCIONES_USUARIOS, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pID_OPCIONES_USUARIOS <> "T" Then
                If pID_OPCIONES_USUARIOS = "0" Then
                    str_mensaje_error = str_mensaje_error & "El campo: pID_OPCIONES_USUARIOS, no acepta valor CERO (0). <br>"
                End If
            End If
            If pID_OPCIONES_USUARIOS <> "T" Then
                If Val(pID_OPCIONES_USUARIOS) < 0 Then
                    str_mensaje_error = str_mensaje_error & "El campo: pID_OPCIONES_USUARIOS, no se aceptan valores negativos. <br>"
                End If
            End If
            If pID_OPCIONES_USUARIOS <> "T" Then
                If pID_OPCIONES_USUARIOS.IndexOf(".", 0) > 0 Then
                    str_mensaje_error = str_mensaje_error & "El campo: pID_OPCIONES_USUARIOS, no se aceptan valores decimales. <br>"
                End If
            End If
            ' The user name uses the same text rule as in the full update: not blank, not numeric,
            ' at most 25 characters.
            If pOPCU_USUARIO <> "T" Then
                If pOPCU_USUARIO = "" Or pOPCU_USUARIO = " " Then
                    str_mensaje_error = str_mensaje_error & "El campo: pOPCU_USUARIO, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pOPCU_USUARIO <> "T" Then
                If IsNumeric(pOPCU_USUARIO) Then
                    str_mensaje_error = str_mensaje_error & "El campo: pOPCU_USUARIO, solo se aceptan valores texto. <br>"
                End If
            End If
            If pOPCU_USUARIO <> "T" Then
                If pOPCU_USUARIO = "0" Then
                    str_mensaje_error = str_mensaje_error & "El campo: pOPCU_USUARIO, no acepta valor CERO (0). <br>"
                End If
            End If
            If pOPCU_USUARIO <> "T" Then
                If pOPCU_USUARIO.Length > 25 Then
                    str_mensaje_error = str_mensaje_error & "El campo: pOPCU_USUARIO, supera la longitud permitida. Longitud Permitida: 25.<br>"
                End If
            End If
            ' The status uses the same numeric rule as elsewhere: "1" passes, while "0", "-1" and
            ' "1.5" each add a message.
            If pOPCU_STATUS <> "T" Then
                If pOPCU_STATUS = "" Or pOPCU_STATUS = " " Then
                    str_mensaje_error = str_mensaje_error & "El campo: pOPCU_STATUS, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pOPCU_STATUS <> "T" Then
                If Not IsNumeric(pOPCU_STATUS) Then
                    str_mensaje_error = str_mensaje_error & "El campo: pOPCU_STATUS, solo se aceptan valores númericos. <br>"
                End If
            End If
            If pOPCU_STATUS <> "T" Then
                If pOPCU_STATUS = "0" Then
                    str_mensaje_error = str_mensaje_error & "El campo: pOPCU_STATUS, no acepta valor CERO (0). <br>"
                End If
            End If
            If pOPCU_STATUS <> "T" Then
                If Val(pOPCU_STATUS) < 0 Then
                    str_mensaje_error = str_mensaje_error & "El campo: pOPCU_STATUS, no se aceptan valores negativos. <br>"
                End If
            End If
            If pOPCU_STATUS <> "T" Then
                If pOPCU_STATUS.IndexOf(".", 0) > 0 Then
                    str_mensaje_error = str_mensaje_error & "El campo: pOPCU_STATUS, no se aceptan valores decimales. <br>"
                End If
            End If

            ' "" means the status update may run its procedure.
            Return str_mensaje_error
        Catch ex As Exception
            ' On any exception the caller receives only that exception's text.
            str_mensaje_error = ex.Message
            Return str_mensaje_error
        End Try
    End Function

    '**********************************************************************************************
    'Funcion para leer los valores de la tabla TBL_OPCIONES_USUARIOS de la base de datos
    '**********************************************************************************************
    Public Function F_SP_GET_TBL_OPCIONES_USUARIOS_JOIN(ByVal pID_NUMUSR As String,
                                                        ByVal pID_OPCION As String,
                                                        ByVal pOPCU_STATUS As String,
                                                        ByVal str_NombreDataBase As String) As DataSet
        ' This dataset is replaced by the TraeDataSetSQL result or left behind when an exception
        ' occurs.
        Dim dtsDatos As New DataSet

        ' No validator runs before this call, so every argument, "T" included, goes to the
        ' procedure after quote doubling only.
        Try
            ' The arguments go in parameter order, NUMUSR, OPCION, STATUS, each quoted with its
            ' inner quotes doubled.
            str_cadenaSQL = "SP_GET_TBL_OPCIONES_USUARIOS_JOIN " &
                                             "'" & Replace(pID_NUMUSR, "'", "''") & "', " &
                                             "'" & Replace(pID_OPCION, "'", "''") & "', " &
                                             "'" & Replace(pOPCU_STATUS, "'", "''") & "'"
            'funcion en M_Funciones que ejecuta un SP y devuelve un Dataset
            dtsDatos = TraeDataSetSQL(str_cadenaSQL, str_NombreDataBase)
            ' Rows come back exactly as TraeDataSetSQL returned them.
            Return dtsDatos
        Catch ex As Exception
            ' Exceptions are reported through the shared str_mensaje and the "0" error DataSet, as
            ' in the other reads.
            str_mensaje = ex.Message
            Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
        End Try


    End Function

    '**********************************************************************************************
    'Funcion para Validar Datos de entrada para los valores de la tabla TBL_OPCIONES_USUARIOS de la base de datos
    '**********************************************************************************************
    Private Function Validar_Datos_SP_GET_TBL_OPCIONES_USUARIOS_JOIN(ByVal pID_NUMUSR As String,
                                                                     ByVal pID_OPCION As String,
                                                                     ByVal pOPCU_STATUS As String) As String

        ' This validator applies the opposite type rule to the others: each argument must be
        ' non-numeric text of at most 100 characters. A pID_OPCION of "5", which the read
        ' validator accepts, gets the texto message here.
        Dim str_mensaje_error As String = ""

        Try
            ' "T" skips the checks for this argument, as in the other validators.
            If pID_NUMUSR <> "T" Then
                If pID_NUMUSR = "" Or pID_NUMUSR = " " Then
                    str_mensaje_error = str_mensaje_error & "El campo: pID_NUMUSR, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pID_NUMUSR <> "T" Then
                ' Any value IsNumeric accepts is rejected here, so a numeric user key such as "7"
                ' adds the texto message.
                If IsNumeric(pID_NUMUSR) Then
                    str_mensaje_error = str_mensaje_error & "El campo: pID_NUMUSR, solo se aceptan valores texto. <br>"
                End If
            End If

            If pID_NUMUSR <> "T" Then
                ' "0" is also numeric, so it collects both the texto and the cero messages.
                If pID_NUMUSR = "0" Then
                    str_mensaje_error = str_mensaje_error & "El campo: pID_NUMUSR, no acepta valor CERO (0). <br>"
                End If
            End If

            If pID_NUMUSR <> "T" Then
                ' 100 matches the NVarChar size the insert declares for its parameters; a value of
                ' 101 characters adds the length message.
                If pID_NUMUSR.Length > 100 Then
                    str_mensaje_error = str_mensaje_error & "El campo: pID_NUMUSR, supera la longitud permitida. Longitud Permitida: 100.<br>"
                End If
            End If
            If pID_OPCION <> "T" Then
                If pID_OPCION = "" Or pID_OPCION = " " Then
                    str_mensaje_error = str_mensaje_error & "El campo: pID_OPCION, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pID_OPCION <> "T" Then
                ' ID_OPCION follows the same text rule: numeric input is rejected.
                If IsNumeric(pID_OPCION) Then
                    str_mensaje_error = str_mensaje_error & "El campo: pID_OPCION, solo se aceptan valores texto. <br>"
                End If
            End If

            If pID_OPCION <> "T" Then
                If pID_OPCION = "0" Then
                    str_mensaje_error = str_mensaje_error & "El campo: pID_OPCION, no acepta valor CERO (0). <br>"
                End If
            End If

            If pID_OPCION <> "T" Then
                ' The length limit for ID_OPCION is 100 characters, the same as for ID_NUMUSR.
                If pID_OPCION.Length > 100 Then
                    str_mensaje_error = str_mensaje_error & "El campo: pID_OPCION, supera la longitud permitida. Longitud Permitida: 100.<br>"
                End If
            End If
            If pOPCU_STATUS <> "T" Then
                If pOPCU_STATUS = "" Or pOPCU_STATUS = " " Then
                    str_mensaje_error = str_mensaje_error & "El campo: pOPCU_STATUS, no acepta valor blanco o espacio. <br>"
                End If
            End If

            If pOPCU_STATUS <> "T" Then
                ' Here the status must be text, unlike the numeric status rule in the read and
                ' update validators.
                If IsNumeric(pOPCU_STATUS) Then
                    str_mensaje_error = str_mensaje_error & "El campo: pOPCU_STATUS, solo se aceptan valores texto. <br>"
                End If
            End If

            If pOPCU_STATUS <> "T" Then
                If pOPCU_STATUS = "0" Then
                    str_mensaje_error = str_mensaje_error & "El campo: pOPCU_STATUS, no acepta valor CERO (0). <br>"
                End If
            End If

            If pOPCU_STATUS <> "T" Then
                ' Status text longer than 100 characters adds the length message.
                If pOPCU_STATUS.Length > 100 Then
                    str_mensaje_error = str_mensaje_error & "El campo: pOPCU_STATUS, supera la longitud permitida. Longitud Permitida: 100.<br>"
                End If
            End If

            ' An empty string means all three arguments passed or were "T".
            Return str_mensaje_error
        Catch ex As Exception
            ' A Nothing argument makes the Length call throw, and this text replaces the messages
            ' gathered so far.
            str_mensaje_error = ex.Message
            Return str_mensaje_error
        End Try
    End Function

End Class
