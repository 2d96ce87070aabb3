' Validates and runs four operations on the companies table through stored procedures: lookup,
' insert, full update and status update, one public method each. Each public method first passes
' its text arguments to a matching private validator. The validator returns "" when every checked
' field passes, or a list of messages each ending in "<br>"; only an empty result lets the call
' reach the database. Lookup and both updates build quoted command text with F_SQL and return a
' DataSet, while insert binds typed SqlParameters and returns a String. str_cadenaSQL and
' str_mensaje are not local, so every call overwrites them.
Imports B_TarjetaPresentacion.M_Funciones
Imports B_TarjetaPresentacion.M_Variables
Imports System.Data
Imports System.Data.SqlClient

''' <summary>
''' Holds no fields of its own, and every input, numeric keys included, arrives as a String. The
''' lookup and updates pass str_NombreDataBase unchanged to the data helpers, while the insert uses
''' it directly as the SqlConnection connection string.
''' </summary>
Public Class C_TBL_COMPANIAS

    ''' <summary>
    ''' Looks up companies by a mix of thirteen filter values. A value of "T" exempts its field from
    ''' validation and is still sent to the procedure as 'T'. Returns what TraeDataSetSQL yields, or
    ''' a DataSet built by FG_Validaciones.CreaDataSetError when validation or the query fails.
    ''' </summary>
    Public Function F_GET_TBL_COMPANIAS(ByVal pID_COMPANIA As String, pCVE_DIVISION As String, pCVE_COMPANIA As String, pCMP_DESCRIP_COMPANIA As String, pCMP_LOGO As String, pCMP_URL_FACEBOOK As String,
                                        pCMP_URL_TWITTER As String, pCMP_URL_SITIO_OFICIAL As String, pCMP_NOMBRE_ADMIN As String, pCMP_AMATERNO_ADMIN As String, pCMP_APATERNO_ADMIN As String, pCMP_CORREO_ADMIN As String,
                                        pCMP_STATUS As String, str_NombreDataBase As String) As DataSet

        '**************************************************
        'Declaracion de Objetos, Variables
        Dim Ds_Datos As New DataSet
        ' An empty _Err is the only signal that validation passed; even one message sends the call
        ' to the error DataSet without touching the database.
        Dim _Err As String = ""

        ' Validation runs before any SQL text is built, so a rejected value never reaches the
        ' procedure. Messages from several fields pile up in one string: for example, an ID of "0"
        ' with a division of "ABCD" yields two messages, each ending in "<br>".
        _Err = Validar_Datos_Get_TBL_COMPANIAS(pID_COMPANIA, pCVE_DIVISION, pCVE_COMPANIA, pCMP_DESCRIP_COMPANIA, pCMP_LOGO, pCMP_URL_FACEBOOK,
                                        pCMP_URL_TWITTER, pCMP_URL_SITIO_OFICIAL, pCMP_NOMBRE_ADMIN, pCMP_AMATERNO_ADMIN, pCMP_APATERNO_ADMIN, pCMP_CORREO_ADMIN,
                                        pCMP_STATUS)

        'Validacion de Datos
        If _Err = "" Then
            ' Anything thrown while building the text or running the query lands in the Catch
            ' below, so failures here come back to the caller as a DataSet rather than as an
            ' exception.
            Try
                ' Positional call text: the thirteen values go in the order the procedure's
                ' parameters expect, each inside single quotes after F_SQL has doubled any
                ' embedded quote. For example, the description A'B is written as 'A''B', so the
                ' quote stays part of the value. Moving any piece shifts every later value into
                ' the wrong parameter.
                str_cadenaSQL = "SP_GET_TBL_COMPANIAS '" & F_SQL(pID_COMPANIA) & "', '" & F_SQL(pCVE_DIVISION) & "', '" & F_SQL(pCVE_COMPANIA) & "', '" & F_SQL(pCMP_DESCRIP_COMPANIA) & "', '" & F_SQL(pCMP_LOGO) & "', '" & F_SQL(pCMP_URL_FACEBOOK) & "', " &
                        "'" & F_SQL(pCMP_URL_TWITTER) & "', '" & F_SQL(pCMP_URL_SITIO_OFICIAL) & "', '" & F_SQL(pCMP_NOMBRE_ADMIN) & "', '" & F_SQL(pCMP_AMATERNO_ADMIN) & "', '" & F_SQL(pCMP_APATERNO_ADMIN) & "', '" & F_SQL(pCMP_CORREO_ADMIN) & "', '" & F_SQL(pCMP_STATUS) & "'"

                'Traer Informacion DataSet
                Ds_Datos = TraeDataSetSQL(str_cadenaSQL, str_NombreDataBase)

                ' The DataSet from TraeDataSetSQL is returned as is; this method does not look at
                ' its tables or row count, so an empty result also reaches the caller unchanged.
                Return Ds_Datos

            Catch ex As Exception
                ' str_mensaje is shared rather than local, so the text of the last failure stays
                ' there until another call overwrites it.
                str_mensaje = ex.Message
                ' Database failures get the same "0" code as validation failures, so the code
                ' alone does not tell them apart; only the message does.
                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        Else
            ' The accumulated validation text is passed through whole, including its "<br>"
            ' separators between entries.
            Return FG_Validaciones.CreaDataSetError("0", _Err)
        End If
        'FIN de Validación de Datos            

    End Function
    ''' <summary>
    ''' Inserts one company from twelve input values and reads the generated id back from an output
    ''' parameter. Unlike the other public methods, it binds SqlParameter objects instead of
    ''' building command text. It returns a String that holds the id on success, or else a
    ''' validation or exception message.
    ''' </summary>
    Public Function F_SET_INSERT_TBL_COMPANIAS(ByVal pCVE_DIVISION As String, pCVE_COMPANIA As String, pCMP_DESCRIP_COMPANIA As String, pCMP_LOGO As String, pCMP_URL_FACEBOOK As String,
                                        pCMP_URL_TWITTER As String, pCMP_URL_SITIO_OFICIAL As String, pCMP_NOMBRE_ADMIN As String, pCMP_AMATERNO_ADMIN As String, pCMP_APATERNO_ADMIN As String, pCMP_CORREO_ADMIN As String,
                                        pCMP_USUARIOREGISTRO As String, str_NombreDataBase As String) As String

        '**************************************************
        'Declaracion de Objetos, Variables
        Dim Cnx_Conexion As New SqlConnection
        ' These first instances are replaced inside the Try. They matter only if the Try fails
        ' before the real ones are built, and in that case the Catch closes the unopened
        ' placeholder connection.
        Dim Cms_Comando As New SqlCommand
        ' Receives the insert validator's result; only an empty string lets the insert proceed.
        Dim _Err As String = ""
        ' One variable serves every parameter. Each New assignment creates a fresh object and
        ' Parameters.Add keeps hold of the previous one, so reassigning does not disturb
        ' parameters already added.
        Dim Elem_SQLParametro As New SqlParameter
        '**************************************************

        _Err = Validar_Datos_Insert_TBL_COMPANIAS(pCVE_DIVISION, pCVE_COMPANIA, pCMP_DESCRIP_COMPANIA, pCMP_LOGO, pCMP_URL_FACEBOOK,
                                        pCMP_URL_TWITTER, pCMP_URL_SITIO_OFICIAL, pCMP_NOMBRE_ADMIN, pCMP_AMATERNO_ADMIN, pCMP_APATERNO_ADMIN, pCMP_CORREO_ADMIN, pCMP_USUARIOREGISTRO)


        'Validacion de Datos 
        If _Err = "" Then
            Try

                'Conexion Directa a la Base de Datos
                Cnx_Conexion = New SqlConnection(str_NombreDataBase)
                ' Binds the insert procedure to the connection. Because
                ' CommandType.StoredProcedure is set next, SqlClient matches parameters by name:
                ' their order below does not matter, but each name must match the procedure's.
                Cms_Comando = New SqlCommand("SP_SET_INSERT_TBL_COMPANIAS ", Cnx_Conexion)
                Cms_Comando.CommandType = CommandType.StoredProcedure

                ' Text inputs are declared NVarChar of size 100, larger than any validator limit
                ' (3, 30 or 50), so validated values go through at full length.
                Elem_SQLParametro = New SqlParameter("@PIN_CVE_DIVISION", SqlDbType.NVarChar, 100)
                Elem_SQLParametro.Direction = ParameterDirection.Input
                ' At most 3 characters at this point, unless the caller sent "T", which passes
                ' validation and is sent as the letter T.
                Elem_SQLParametro.Value = pCVE_DIVISION
                Cms_Comando.Parameters.Add(Elem_SQLParametro)

                ' Declared Decimal but given the String argument, which ADO.NET converts when the
                ' command runs. Validation rejects blanks, "0", negatives and dots, but not
                ' letters. So "12a" passes validation (Val gives 12, no dot), fails on conversion
                ' at execution, and comes back as the exception message.
                Elem_SQLParametro = New SqlParameter("@PIN_CVE_COMPANIA", SqlDbType.Decimal, 100)
                Elem_SQLParametro.Direction = ParameterDirection.Input
                Elem_SQLParametro.Value = pCVE_COMPANIA
                Cms_Comando.Parameters.Add(Elem_SQLParametro)

                ' Description, logo and the three URL values below were each limited to 50
                ' characters by the validator, unless the caller sent "T".
                Elem_SQLParametro = New SqlParameter("@PIN_CMP_DESCRIP_COMPANIA", SqlDbType.NVarChar, 100)
                Elem_SQLParametro.Direction = ParameterDirection.Input
                Elem_SQLParametro.Value = pCMP_DESCRIP_COMPANIA
                Cms_Comando.Parameters.Add(Elem_SQLParametro)

                Elem_SQLParametro = New SqlParameter("@PIN_CMP_LOGO", SqlDbType.NVarChar, 100)
                Elem_SQLParametro.Direction = ParameterDirection.Input
                Elem_SQLParametro.Value = pCMP_LOGO
                Cms_Comando.Parameters.Add(Elem_SQLParametro)

                Elem_SQLParametro = New SqlParameter("@PIN_CMP_URL_FACEBOOK", SqlDbType.NVarChar, 100)
                Elem_SQLParametro.Direction = ParameterDirection.Input
                Elem_SQLParametro.Value = pCMP_URL_FACEBOOK
                Cms_Comando.Parameters.Add(Elem_SQLParametro)

                Elem_SQLParametro = New SqlParameter("@PIN_CMP_URL_TWITTER", SqlDbType.NVarChar, 100)
                Elem_SQLParametro.Direction = ParameterDirection.Input
                Elem_SQLParametro.Value = pCMP_URL_TWITTER
                Cms_Comando.Parameters.Add(Elem_SQLParametro)

                Elem_SQLParametro = New SqlParameter("@PIN_CMP_URL_SITIO_OFICIAL", SqlDbType.NVarChar, 100)
                Elem_SQLParametro.Direction = ParameterDirection.Input
                Elem_SQLParametro.Value = pCMP_URL_SITIO_OFICIAL
                Cms_Comando.Parameters.Add(Elem_SQLParametro)

                ' The admin name, both surnames and the email were never checked for blanks, so ""
                ' is sent as an empty NVarChar value.
                Elem_SQLParametro = New SqlParameter("@PIN_CMP_NOMBRE_ADMIN", SqlDbType.NVarChar, 100)
                Elem_SQLParametro.Direction = ParameterDirection.Input
                Elem_SQLParametro.Value = pCMP_NOMBRE_ADMIN
                Cms_Comando.Parameters.Add(Elem_SQLParametro)

                Elem_SQLParametro = New SqlParameter("@PIN_CMP_AMATERNO_ADMIN", SqlDbType.NVarChar, 100)
                Elem_SQLParametro.Direction = ParameterDirection.Input
                Elem_SQLParametro.Value = pCMP_AMATERNO_ADMIN
                Cms_Comando.Parameters.Add(Elem_SQLParametro)

                Elem_SQLParametro = New SqlParameter("@PIN_CMP_APATERNO_ADMIN", SqlDbType.NVarChar, 100)
                Elem_SQLParametro.Direction = ParameterDirection.Input
                Elem_SQLParametro.Value = pCMP_APATERNO_ADMIN
                Cms_Comando.Parameters.Add(Elem_SQLParametro)

                Elem_SQLParametro = New SqlParameter("@PIN_CMP_CORREO_ADMIN", SqlDbType.NVarChar, 100)
                Elem_SQLParametro.Direction = ParameterDirection.Input
                Elem_SQLParametro.Value = pCMP_CORREO_ADMIN
                Cms_Comando.Parameters.Add(Elem_SQLParametro)

                ' Registering user: the validator requires it to be non-blank, not "0", and at
                ' most 30 characters.
                Elem_SQLParametro = New SqlParameter("@PIN_CMP_USUARIOREGISTRO", SqlDbType.NVarChar, 100)
                Elem_SQLParametro.Direction = ParameterDirection.Input
                Elem_SQLParametro.Value = pCMP_USUARIOREGISTRO
                Cms_Comando.Parameters.Add(Elem_SQLParametro)

                ' Output-only, with no Value set beforehand; the procedure is expected to fill it
                ' with the new company's id.
                Elem_SQLParametro = New SqlParameter("@POU_ID_COMPANIA", SqlDbType.Decimal, 100)
                Elem_SQLParametro.Direction = ParameterDirection.Output
                Cms_Comando.Parameters.Add(Elem_SQLParametro)

                ' The connection is opened just before execution and closed right after it, or in
                ' the Catch on failure, so it is held only for this call.
                Cnx_Conexion.Open()
                ' ExecuteNonQuery runs the procedure; output parameter values can be read only
                ' after it returns.
                Cms_Comando.ExecuteNonQuery()
                Cnx_Conexion.Close()

                ' Read after execution, because output values are filled in only when the call
                ' completes. Convert.ToString turns a numeric id such as 42 into "42", and a
                ' DBNull, if the procedure left the output unset, into an empty string.
                Dim str_IdCompania As String = Convert.ToString(Cms_Comando.Parameters("@POU_ID_COMPANIA").Value)

                ' On success the caller receives the id as text, e.g. "42", through the same
                ' String return type that carries the messages below.
                Return str_IdCompania

            Catch ex As Exception
                ' Close is allowed on a connection that never opened, so this line works whether
                ' the failure came before or after Open. When ExecuteNonQuery throws, it releases
                ' the open connection.
                Cnx_Conexion.Close()

                str_mensaje = ex.Message
                ' The exception text takes the place of the id in the return value, and
                ' str_mensaje keeps a copy of it.
                Return str_mensaje

            End Try
        Else
            ' Validation messages come back through the same String as the id, each ending in
            ' "<br>".
            Return _Err
        End If
        'FIN de Validación de Datos


    End Function
    ''' <summary>
    ''' Sends fourteen values, including the registering user and the status, to the update
    ''' procedure for the company that pID_COMPANIA identifies. Same flow as the lookup: validate,
    ''' build quoted command text, run it through EjecutaQuerySQL, and wrap any failure in an error
    ''' DataSet.
    ''' </summary>
    Public Function F_SET_UPDATE_TBL_COMPANIAS(ByVal pID_COMPANIA As String, pCVE_DIVISION As String, pCVE_COMPANIA As String, pCMP_DESCRIP_COMPANIA As String, pCMP_LOGO As String, pCMP_URL_FACEBOOK As String,
                                        pCMP_URL_TWITTER As String, pCMP_URL_SITIO_OFICIAL As String, pCMP_NOMBRE_ADMIN As String, pCMP_AMATERNO_ADMIN As String, pCMP_APATERNO_ADMIN As String, pCMP_CORREO_ADMIN As String,
                                        pCMP_USUARIOREGISTRO As String, pCMP_STATUS As String, str_NombreDataBase As String) As DataSet

        '**************************************************
        'Declaracion de Objetos, Variables
        Dim Ds_Datos As New DataSet
        Dim _Err As String = ""


        ' Here pID_COMPANIA selects the row to change, yet "T" still skips its checks, and 'T' is
        ' then sent as the key.
        _Err = Validar_Datos_Update_TBL_COMPANIAS(pID_COMPANIA, pCVE_DIVISION, pCVE_COMPANIA, pCMP_DESCRIP_COMPANIA, pCMP_LOGO, pCMP_URL_FACEBOOK,
                                        pCMP_URL_TWITTER, pCMP_URL_SITIO_OFICIAL, pCMP_NOMBRE_ADMIN, pCMP_AMATERNO_ADMIN, pCMP_APATERNO_ADMIN, pCMP_CORREO_ADMIN,
                                        pCMP_USUARIOREGISTRO, pCMP_STATUS)

        'Validacion de Datos
        If _Err = "" Then
            Try
                ' Unlike the lookup, the registering user sits between the email and the status,
                ' and positions must stay aligned with the procedure's fourteen parameters. Every
                ' value is quoted, so numeric keys reach the procedure as text literals such as
                ' '15'.
                str_cadenaSQL = "SP_SET_UPDATE_TBL_COMPANIAS '" & F_SQL(pID_COMPANIA) & "', '" & F_SQL(pCVE_DIVISION) & "', '" & F_SQL(pCVE_COMPANIA) & "', '" & F_SQL(pCMP_DESCRIP_COMPANIA) & "', '" & F_SQL(pCMP_LOGO) & "', '" & F_SQL(pCMP_URL_FACEBOOK) & "', '" & F_SQL(pCMP_URL_TWITTER) & "', " &
                                "'" & F_SQL(pCMP_URL_SITIO_OFICIAL) & "', '" & F_SQL(pCMP_NOMBRE_ADMIN) & "', '" & F_SQL(pCMP_AMATERNO_ADMIN) & "', '" & F_SQL(pCMP_APATERNO_ADMIN) & "', '" & F_SQL(pCMP_CORREO_ADMIN) & "', '" & F_SQL(pCMP_USUARIOREGISTRO) & "', '" & F_SQL(pCMP_STATUS) & "'"

                'Traer Informacion DataSet
                Ds_Datos = EjecutaQuerySQL(str_cadenaSQL, str_NombreDataBase)

                ' Returns whatever EjecutaQuerySQL gives back; on success this method adds nothing
                ' to it.
                Return Ds_Datos

            Catch ex As Exception
                str_mensaje = ex.Message
                ' Same error shape as the lookup: code "0" plus the exception text.
                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        Else
            ' Validation failures return before any SQL text is built, so str_cadenaSQL still
            ' holds the previous call's command.
            Return FG_Validaciones.CreaDataSetError("0", _Err)
        End If
        'FIN de Validación de Datos
    End Function
    ''' <summary>
    ''' Changes a company's status through a three-value procedure call carrying the id, the
    ''' registering user and the new status. Otherwise it follows the same flow as the full update.
    ''' </summary>
    Public Function F_SET_UPDATE_STS_TBL_COMPANIAS(ByVal pID_COMPANIA As String, pCMP_USUARIOREGISTRO As String, pCMP_STATUS As String, str_NombreDataBase As String) As DataSet

        '**************************************************
        'Declaracion de Objetos, Variables
        Dim Ds_Datos As New DataSet
        Dim _Err As String = ""

        ' Only these three values are checked: the ID and status get the blank, "0", negative and
        ' decimal checks, and the user gets the blank, "0" and 30-character checks.
        _Err = Validar_Datos_Update_Sts_TBL_COMPANIAS(pID_COMPANIA, pCMP_USUARIOREGISTRO, pCMP_STATUS)

        'Validacion de Datos
        If _Err = "" Then
            Try
                ' Positional text ordered id, user, status. For example, id 7, user ABC and status
                ' 2 produce SP_SET_UPDATE_TBL_COMPANIAS_STS '7', 'ABC', '2'.
                str_cadenaSQL = "SP_SET_UPDATE_TBL_COMPANIAS_STS '" & F_SQL(pID_COMPANIA) & "', '" & F_SQL(pCMP_USUARIOREGISTRO) & "', '" & F_SQL(pCMP_STATUS) & "' "

                'Traer Informacion DataSet
                Ds_Datos = EjecutaQuerySQL(str_cadenaSQL, str_NombreDataBase)

                ' The DataSet from EjecutaQuerySQL is returned unchanged.
                Return Ds_Datos

            Catch ex As Exception
                str_mensaje = ex.Message
                ' Exception text is stored in the shared str_mensaje and wrapped with code "0".
                Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        Else
            ' Validation messages are wrapped with the same "0" code as exceptions.
            Return FG_Validaciones.CreaDataSetError("0", _Err)
        End If
        'FIN de Validación de Datos
    End Function

    'Escapa las comillas simples de un valor de texto para la cadena SQL
    Private Function F_SQL(ByVal pValor As String) As String
        ' Replace doubles every single quote: A'B becomes A''B. Once the caller wraps the value in
        ' quotes, the embedded quote reads as a literal character. Nothing else in the value
        ' changes.
        Return Replace(pValor, "'", "''")
    End Function

    ''' <summary>
    ''' Checks each of the thirteen lookup values independently and appends one message per broken
    ''' rule, so one value can add several messages. A value equal to "T" skips all of its checks.
    ''' Returns "" when nothing was appended.
    ''' </summary>
    Private Function Validar_Datos_Get_TBL_COMPANIAS(ByVal pID_COMPANIA As String, pCVE_DIVISION As String, pCVE_COMPANIA As String, pCMP_DESCRIP_COMPANIA As String, pCMP_LOGO As String, pCMP_URL_FACEBOOK As String,
                                        pCMP_URL_TWITTER As String, pCMP_URL_SITIO_OFICIAL As String, pCMP_NOMBRE_ADMIN As String, pCMP_AMATERNO_ADMIN As String, pCMP_APATERNO_ADMIN As String, pCMP_CORREO_ADMIN As String,
                                        pCMP_STATUS As String) As String

        ' Accumulator: every rule appends with &=, so messages from all fields are gathered
        ' instead of stopping at the first failure.
        Dim _Err As String = ""

        ' Also catches failures inside the checks. With a Nothing argument, VB's = treats Nothing
        ' as "", so the field first gets the blank message; a later call such as IndexOf or Length
        ' then throws, and the Catch discards the collected messages.
        Try
            ' Matching "T" is the only way to leave a field unvalidated; the same letter still
            ' goes into the command text.
            If pID_COMPANIA = "T" Then
                'No Validar este paremetro
            Else

                ' Only a value that is exactly empty or exactly one space is rejected; two spaces
                ' pass this check.
                If pID_COMPANIA = "" Or pID_COMPANIA = " " Then
                    _Err &= "El campo: pID_COMPANIA, no acepta valor blanco o espacio. <br>"
                End If

                ' Exact text match: "0" is rejected, but "00" passes, and "0.0" is caught later by
                ' the decimal check instead.
                If pID_COMPANIA = "0" Then
                    _Err &= "El campo: pID_COMPANIA, no acepta valor CERO (0). <br>"
                End If

                ' Val reads the leading number and ignores what follows. "-5" gives -5 and is
                ' rejected, while "abc" gives 0 and "5x" gives 5, and both pass.
                If Val(pID_COMPANIA) < 0 Then
                    _Err &= "El campo: pID_COMPANIA, no se aceptan valores negativos. <br>"
                End If

                ' IndexOf returns the position of the dot and the test is > 0, so "12.5" (dot at
                ' position 2) is rejected while ".5" (dot at position 0) is not.
                If pID_COMPANIA.IndexOf(".", 0) > 0 Then
                    _Err &= "El campo: pID_COMPANIA, no se aceptan valores decimales. <br>"
                End If

            End If

            ' Division is a short code: it gets the blank and "0" checks and a 3-character limit,
            ' but none of the numeric checks.
            If pCVE_DIVISION = "T" Then
                'No Validar este paremetro
            Else

                If pCVE_DIVISION = "" Or pCVE_DIVISION = " " Then
                    _Err &= "El campo: pCVE_DIVISION, no acepta valor blanco o espacio. <br>"
                End If

                If pCVE_DIVISION = "0" Then
                    _Err &= "El campo: pCVE_DIVISION, no acepta valor CERO (0). <br>"
                End If

                'Evaluar_longitud
                If pCVE_DIVISION.Length > 3 Then
                    ' Reached at 4 or more characters: "ABCD" adds this message, while "ABC"
                    ' passes.
                    _Err &= "El campo: pCVE_DIVISION, supera la longitud permitida. Longitud Permitida: 3.<br>"
                End If
            End If

            ' The company key gets the same four checks as the ID: blank, "0", negative by Val,
            ' and a dot after the first character.
            If pCVE_COMPANIA = "T" Then
                'No Validar este paremetro
            Else

                If pCVE_COMPANIA = "" Or pCVE_COMPANIA = " " Then
                    _Err &= "El campo: pCVE_COMPANIA, no acepta valor blanco o espacio. <br>"
                End If

                If pCVE_COMPANIA = "0" Then
                    _Err &= "El campo: pCVE_COMPANIA, no acepta valor CERO (0). <br>"
                End If

                If Val(pCVE_COMPANIA) < 0 Then
                    _Err &= "El campo: pCVE_COMPANIA, no se aceptan valores negativos. <br>"
                End If

                If pCVE_COMPANIA.IndexOf(".", 0) > 0 Then
                    _Err &= "El campo: pCVE_COMPANIA, no se aceptan valores decimales. <br>"
                End If
            End If

            ' Description, logo and the three URL fields that follow share one pattern: blank,
            ' "0", and a limit of 50 characters.
            If pCMP_DESCRIP_COMPANIA = "T" Then
                'No Validar este paremetro
            Else

                If pCMP_DESCRIP_COMPANIA = "" Or pCMP_DESCRIP_COMPANIA = " " Then
                    _Err &= "El campo: pCMP_DESCRIP_COMPANIA, no acepta valor blanco o espacio. <br>"
                End If

                If pCMP_DESCRIP_COMPANIA = "0" Then
                    _Err &= "El campo: pCMP_DESCRIP_COMPANIA, no acepta valor CERO (0). <br>"
                End If

                'Evaluar_longitud
                If pCMP_DESCRIP_COMPANIA.Length > 50 Then
                    ' A 51-character description adds this message; exactly 50 characters is
                    ' accepted.
                    _Err &= "El campo: pCMP_DESCRIP_COMPANIA, supera la longitud permitida. Longitud Permitida: 50.<br>"
                End If
            End If

            If pCMP_LOGO = "T" Then
                'No Validar este paremetro
            Else

                If pCMP_LOGO = "" Or pCMP_LOGO = " " Then
                    _Err &= "El campo: pCMP_LOGO, no acepta valor blanco o espacio. <br>"
                End If

                If pCMP_LOGO = "0" Then
                    _Err &= "El campo: pCMP_LOGO, no acepta valor CERO (0). <br>"
                End If

                'Evaluar_longitud
                If pCMP_LOGO.Length > 50 Then
                    _Err &= "El campo: pCMP_LOGO, supera la longitud permitida. Longitud Permitida: 50.<br>"
                End If
            End If

            If pCMP_URL_FACEBOOK = "T" Then
                'No Validar este paremetro
            Else

                If pCMP_URL_FACEBOOK = "" Or pCMP_URL_FACEBOOK = " " Then
                    _Err &= "El campo: pCMP_URL_FACEBOOK, no acepta valor blanco o espacio. <br>"
                End If

                If pCMP_URL_FACEBOOK = "0" Then
                    _Err &= "El campo: pCMP_URL_FACEBOOK, no acepta valor CERO (0). <br>"
                End If

                'Evaluar_longitud
                If pCMP_URL_FACEBOOK.Length > 50 Then
                    _Err &= "El campo: pCMP_URL_FACEBOOK, supera la longitud permitida. Longitud Permitida: 50.<br>"
                End If
            End If

            If pCMP_URL_TWITTER = "T" Then
                'No Validar este paremetro
            Else

                If pCMP_URL_TWITTER = "" Or pCMP_URL_TWITTER = " " Then
                    _Err &= "El campo: pCMP_URL_TWITTER, no acepta valor blanco o espacio. <br>"
                End If

                If pCMP_URL_TWITTER = "0" Then
                    _Err &= "El campo: pCMP_URL_TWITTER, no acepta valor CERO (0). <br>"
                End If

                'Evaluar_longitud
                If pCMP_URL_TWITTER.Length > 50 Then
                    _Err &= "El campo: pCMP_URL_TWITTER, supera la longitud permitida. Longitud Permitida: 50.<br>"
                End If
            End If

            ' The last of the 50-character fields; like the others, its "T" bypass skips the
            ' length limit as well.
            If pCMP_URL_SITIO_OFICIAL = "T" Then
                'No Validar este paremetro
            Else

                If pCMP_URL_SITIO_OFICIAL = "" Or pCMP_URL_SITIO_OFICIAL = " " Then
                    _Err &= "El campo: pCMP_URL_SITIO_OFICIAL, no acepta valor blanco o espacio. <br>"
                End If

                If pCMP_URL_SITIO_OFICIAL = "0" Then
                    _Err &= "El campo: pCMP_URL_SITIO_OFICIAL, no acepta valor CERO (0). <br>"
                End If

                'Evaluar_longitud
                If pCMP_URL_SITIO_OFICIAL.Length > 50 Then
                    _Err &= "El campo: pCMP_URL_SITIO_OFICIAL, supera la longitud permitida. Longitud Permitida: 50.<br>"
                End If
            End If

            ' The admin name, both surnames and the email have no blank check, so "" and " " are
            ' accepted. Only "0" and the length limit apply, which is 30 for the names.
            If pCMP_NOMBRE_ADMIN = "T" Then
                'No Validar este paremetro
            Else

                If pCMP_NOMBRE_ADMIN = "0" Then
                    _Err &= "El campo: pCMP_NOMBRE_ADMIN, no acepta valor CERO (0). <br>"
                End If

                'Evaluar_longitud
                If pCMP_NOMBRE_ADMIN.Length > 30 Then
                    _Err &= "El campo: pCMP_NOMBRE_ADMIN, supera la longitud permitida. Longitud Permitida: 30.<br>"
                End If
            End If

            If pCMP_AMATERNO_ADMIN = "T" Then
                'No Validar este paremetro
            Else

                If pCMP_AMATERNO_ADMIN = "0" Then
                    _Err &= "El campo: pCMP_AMATERNO_ADMIN, no acepta valor CERO (0). <br>"
                End If

                'Evaluar_longitud
                If pCMP_AMATERNO_ADMIN.Length > 30 Then
                    _Err &= "El campo: pCMP_AMATERNO_ADMIN, supera la longitud permitida. Longitud Permitida: 30.<br>"
                End If
            End If

            If pCMP_APATERNO_ADMIN = "T" Then
                'No Validar este paremetro
            Else

                If pCMP_APATERNO_ADMIN = "0" Then
                    _Err &= "El campo: pCMP_APATERNO_ADMIN, no acepta valor CERO (0). <br>"
                End If

                'Evaluar_longitud
                If pCMP_APATERNO_ADMIN.Length > 30 Then
                    _Err &= "El campo: pCMP_APATERNO_ADMIN, supera la longitud permitida. Longitud Permitida: 30.<br>"
                End If
            End If

            ' Email is limited to 50 characters with no format check, so any text other than "0"
            ' within that limit passes.
            If pCMP_CORREO_ADMIN = "T" Then
                'No Validar este paremetro
            Else

                If pCMP_CORREO_ADMIN = "0" Then
                    _Err &= "El campo: pCMP_CORREO_ADMIN, no acepta valor CERO (0). <br>"
                End If

                'Evaluar_longitud
                If pCMP_CORREO_ADMIN.Length > 50 Then
                    _Err &= "El campo: pCMP_CORREO_ADMIN, supera la longitud permitida. Longitud Permitida: 50.<br>"
                End If
            End If

            ' Status is validated like a numeric key: "1" passes, while "0", "-1" and "1.5" each
            ' add a message.
            If pCMP_STATUS = "T" Then
                'No Validar este paremetro
            Else

                If pCMP_STATUS = "" Or pCMP_STATUS = " " Then
                    _Err &= "El campo: pCMP_STATUS, no acepta valor blanco o espacio. <br>"
                End If

                If pCMP_STATUS = "0" Then
                    _Err &= "El campo: pCMP_STATUS, no acepta valor CERO (0). <br>"
                End If

                If Val(pCMP_STATUS) < 0 Then
                    _Err &= "El campo: pCMP_STATUS, no se aceptan valores negativos. <br>"
                End If

                If pCMP_STATUS.IndexOf(".", 0) > 0 Then
                    _Err &= "El campo: pCMP_STATUS, no se aceptan valores decimales. <br>"
                End If
            End If
            ' An empty string here means every checked field passed; the caller compares the
            ' result against "".
            Return _Err

        Catch ex As Exception
            ' Replaces instead of appending: messages collected before the exception are lost, and
            ' the exception text is returned, which the caller treats as a failure when it is
            ' non-empty.
            _Err = ex.Message
            Return _Err
        End Try

    End Function

    ''' <summary>
    ''' Insert rules: the lookup's field rules without the ID and status, which the insert does not
    ''' take, plus the registering user.
    ''' </summary>
    Private Function Validar_Datos_Insert_TBL_COMPANIAS(ByVal pCVE_DIVISION As String, pCVE_COMPANIA As String, pCMP_DESCRIP_COMPANIA As String, pCMP_LOGO As String, pCMP_URL_FACEBOOK As String,
                                        pCMP_URL_TWITTER As String, pCMP_URL_SITIO_OFICIAL As String, pCMP_NOMBRE_ADMIN As String, pCMP_AMATERNO_ADMIN As String, pCMP_APATERNO_ADMIN As String, pCMP_CORREO_ADMIN As String,
                                        pCMP_USUARIOREGISTRO As String) As String

        Dim _Err As String = ""

        Try

            ' Each block checks its field independently. A "T" passes validation, and the letter T
            ' is then what the insert sends for that field.
            If pCVE_DIVISION = "T" Then
                'No Validar este paremetro
            Else

                If pCVE_DIVISION = "" Or pCVE_DIVISION = " " Then
                    _Err &= "El campo: pCVE_DIVISION, no acepta valor blanco o espacio. <br>"
                End If

                If pCVE_DIVISION = "0" Then
                    _Err &= "El campo: pCVE_DIVISION, no acepta valor CERO (0). <br>"
                End If

                'Evaluar_longitud
                If pCVE_DIVISION.Length > 3 Then
                    _Err &= "El campo: pCVE_DIVISION, supera la longitud permitida. Longitud Permitida: 3.<br>"
                End If
            End If

            ' These are the only checks the company key gets before it is bound as a Decimal;
            ' letters still pass here and fail only at execution.
            If pCVE_COMPANIA = "T" Then
                'No Validar este paremetro
            Else

                If pCVE_COMPANIA = "" Or pCVE_COMPANIA = " " Then
                    _Err &= "El campo: pCVE_COMPANIA, no acepta valor blanco o espacio. <br>"
                End If

                If pCVE_COMPANIA = "0" Then
                    _Err &= "El campo: pCVE_COMPANIA, no acepta valor CERO (0). <br>"
                End If

                If Val(pCVE_COMPANIA) < 0 Then
                    _Err &= "El campo: pCVE_COMPANIA, no se aceptan valores negativos. <br>"
                End If

                If pCVE_COMPANIA.IndexOf(".", 0) > 0 Then
                    _Err &= "El campo: pCVE_COMPANIA, no se aceptan valores decimales. <br>"
                End If
            End If

            If pCMP_DESCRIP_COMPANIA = "T" Then
                'No Validar este paremetro
            Else

                If pCMP_DESCRIP_COMPANIA = "" Or pCMP_DESCRIP_COMPANIA = " " Then
                    _Err &= "El campo: pCMP_DESCRIP_COMPANIA, no acepta valor blanco o espacio. <br>"
                End If

                If pCMP_DESCRIP_COMPANIA = "0" Then
                    _Err &= "El campo: pCMP_DESCRIP_COMPANIA, no acepta valor CERO (0). <br>"
                End If

                'Evaluar_longitud
                If pCMP_DESCRIP_COMPANIA.Length > 50 Then
                    _Err &= "El campo: pCMP_DESCRIP_COMPANIA, supera la longitud permitida. Longitud Permitida: 50.<br>"
                End If
            End If

            If pCMP_LOGO = "T" Then
                'No Validar este paremetro
            Else

                If pCMP_LOGO = "" Or pCMP_LOGO = " " Then
                    _Err &= "El campo: pCMP_LOGO, no acepta valor blanco o espacio. <br>"
                End If

                If pCMP_LOGO = "0" Then
                    _Err &= "El campo: pCMP_LOGO, no acepta valor CERO (0). <br>"
                End If

                'Evaluar_longitud
                If pCMP_LOGO.Length > 50 Then
                    _Err &= "El campo: pCMP_LOGO, supera la longitud permitida. Longitud Permitida: 50.<br>"
                End If
            End If

            If pCMP_URL_FACEBOOK = "T" Then
                'No Validar este paremetro
            Else

                If pCMP_URL_FACEBOOK = "" Or pCMP_URL_FACEBOOK = " " Then
                    _Err &= "El campo: pCMP_URL_FACEBOOK, no acepta valor blanco o espacio. <br>"
                End If

                If pCMP_URL_FACEBOOK = "0" Then
                    _Err &= "El campo: pCMP_URL_FACEBOOK, no acepta valor CERO (0). <br>"
                End If

                'Evaluar_longitud
                If pCMP_URL_FACEBOOK.Length > 50 Then
                    _Err &= "El campo: pCMP_URL_FACEBOOK, supera la longitud permitida. Longitud Permitida: 50.<br>"
                End If
            End If

            If pCMP_URL_TWITTER = "T" Then
                'No Validar este paremetro
            Else

                If pCMP_URL_TWITTER = "" Or pCMP_URL_TWITTER = " " Then
                    _Err &= "El campo: pCMP_URL_TWITTER, no acepta valor blanco o espacio. <br>"
                End If

                If pCMP_URL_TWITTER = "0" Then
                    _Err &= "El campo: pCMP_URL_TWITTER, no acepta valor CERO (0). <br>"
                End If

                'Evaluar_longitud
                If pCMP_URL_TWITTER.Length > 50 Then
                    _Err &= "El campo: pCMP_URL_TWITTER, supera la longitud permitida. Longitud Permitida: 50.<br>"
                End If
            End If

            If pCMP_URL_SITIO_OFICIAL = "T" Then
                'No Validar este paremetro
            Else

                If pCMP_URL_SITIO_OFICIAL = "" Or pCMP_URL_SITIO_OFICIAL = " " Then
                    _Err &= "El campo: pCMP_URL_SITIO_OFICIAL, no acepta valor blanco o espacio. <br>"
                End If

                If pCMP_URL_SITIO_OFICIAL = "0" Then
                    _Err &= "El campo: pCMP_URL_SITIO_OFICIAL, no acepta valor CERO (0). <br>"
                End If

                'Evaluar_longitud
                If pCMP_URL_SITIO_OFICIAL.Length > 50 Then
                    _Err &= "El campo: pCMP_URL_SITIO_OFICIAL, supera la longitud permitida. Longitud Permitida: 50.<br>"
                End If
            End If

            ' As in the lookup, the admin names and email allow blanks, so an insert can proceed
            ' without them.
            If pCMP_NOMBRE_ADMIN = "T" Then
                'No Validar este paremetro
            Else

                If pCMP_NOMBRE_ADMIN = "0" Then
                    _Err &= "El campo: pCMP_NOMBRE_ADMIN, no acepta valor CERO (0). <br>"
                End If

                'Evaluar_longitud
                If pCMP_NOMBRE_ADMIN.Length > 30 Then
                    _Err &= "El campo: pCMP_NOMBRE_ADMIN, supera la longitud permitida. Longitud Permitida: 30.<br>"
                End If
            End If

            If pCMP_AMATERNO_ADMIN = "T" Then
                'No Validar este paremetro
            Else

                If pCMP_AMATERNO_ADMIN = "0" Then
                    _Err &= "El campo: pCMP_AMATERNO_ADMIN, no acepta valor CERO (0). <br>"
                End If

                'Evaluar_longitud
                If pCMP_AMATERNO_ADMIN.Length > 30 Then
                    _Err &= "El campo: pCMP_AMATERNO_ADMIN, supera la longitud permitida. Longitud Permitida: 30.<br>"
                End If
            End If

            If pCMP_APATERNO_ADMIN = "T" Then
                'No Validar este paremetro
            Else

                If pCMP_APATERNO_ADMIN = "0" Then
                    _Err &= "El campo: pCMP_APATERNO_ADMIN, no acepta valor CERO (0). <br>"
                End If

                'Evaluar_longitud
                If pCMP_APATERNO_ADMIN.Length > 30 Then
                    _Err &= "El campo: pCMP_APATERNO_ADMIN, supera la longitud permitida. Longitud Permitida: 30.<br>"
                End If
            End If

            If pCMP_CORREO_ADMIN = "T" Then
                'No Validar este paremetro
            Else

                If pCMP_CORREO_ADMIN = "0" Then
                    _Err &= "El campo: pCMP_CORREO_ADMIN, no acepta valor CERO (0). <br>"
                End If

                'Evaluar_longitud
                If pCMP_CORREO_ADMIN.Length > 50 Then
                    _Err &= "El campo: pCMP_CORREO_ADMIN, supera la longitud permitida. Longitud Permitida: 50.<br>"
                End If
            End If

            ' Registering user must be non-blank, not "0", and at most 30 characters; a
            ' 31-character user adds the length message.
            If pCMP_USUARIOREGISTRO = "T" Then
                'No Validar este paremetro
            Else

                If pCMP_USUARIOREGISTRO = "" Or pCMP_USUARIOREGISTRO = " " Then
                    _Err &= "El campo: pCMP_USUARIOREGISTRO, no acepta valor blanco o espacio. <br>"
                End If

                If pCMP_USUARIOREGISTRO = "0" Then
                    _Err &= "El campo: pCMP_USUARIOREGISTRO, no acepta valor CERO (0). <br>"
                End If

                'Evaluar_longitud
                If pCMP_USUARIOREGISTRO.Length > 30 Then
                    _Err &= "El campo: pCMP_USUARIOREGISTRO, supera la longitud permitida. Longitud Permitida: 30.<br>"
                End If
            End If
            ' "" lets F_SET_INSERT_TBL_COMPANIAS open the connection; any other text is returned
            ' to its caller as is.
            Return _Err

        Catch ex As Exception
            ' An exception discards the earlier messages; its own text is returned instead.
            _Err = ex.Message
            Return _Err
        End Try

    End Function

    ''' <summary>
    ''' Applies the same per-field rules as Validar_Datos_Get_TBL_COMPANIAS, with the same "T" skip,
    ''' limits and messages, and the registering user's rules of the status update.
    ''' </summary>
    Private Function Validar_Datos_Update_TBL_COMPANIAS(ByVal pID_COMPANIA As String, pCVE_DIVISION As String, pCVE_COMPANIA As String, pCMP_DESCRIP_COMPANIA As String, pCMP_LOGO As String, pCMP_URL_FACEBOOK As String,
                                        pCMP_URL_TWITTER As String, pCMP_URL_SITIO_OFICIAL As String, pCMP_NOMBRE_ADMIN As String, pCMP_AMATERNO_ADMIN As String, pCMP_APATERNO_ADMIN As String, pCMP_CORREO_ADMIN As String,
                                        pCMP_USUARIOREGISTRO As String, pCMP_STATUS As String) As String

        Dim _Err As String = ""

        Try
            ' Here the ID names the row to update, with the same four checks as in the lookup.
            If pID_COMPANIA = "T" Then
                'No Validar este paremetro
            Else

                If pID_COMPANIA = "" Or pID_COMPANIA = " " Then
                    _Err &= "El campo: pID_COMPANIA, no acepta valor blanco o espacio. <br>"
                End If

                If pID_COMPANIA = "0" Then
                    _Err &= "El campo: pID_COMPANIA, no acepta valor CERO (0). <br>"
                End If

                If Val(pID_COMPANIA) < 0 Then
                    _Err &= "El campo: pID_COMPANIA, no se aceptan valores negativos. <br>"
                End If

                If pID_COMPANIA.IndexOf(".", 0) > 0 Then
                    _Err &= "El campo: pID_COMPANIA, no se aceptan valores decimales. <br>"
                End If

            End If

            If pCVE_DIVISION = "T" Then
                'No Validar este paremetro
            Else

                If pCVE_DIVISION = "" Or pCVE_DIVISION = " " Then
                    _Err &= "El campo: pCVE_DIVISION, no acepta valor blanco o espacio. <br>"
                End If

                If pCVE_DIVISION = "0" Then
                    _Err &= "El campo: pCVE_DIVISION, no acepta valor CERO (0). <br>"
                End If

                'Evaluar_longitud
                If pCVE_DIVISION.Length > 3 Then
                    _Err &= "El campo: pCVE_DIVISION, supera la longitud permitida. Longitud Permitida: 3.<br>"
                End If
            End If

            If pCVE_COMPANIA = "T" Then
                'No Validar este paremetro
            Else

                If pCVE_COMPANIA = "" Or pCVE_COMPANIA = " " Then
                    _Err &= "El campo: pCVE_COMPANIA, no acepta valor blanco o espacio. <br>"
                End If

                If pCVE_COMPANIA = "0" Then
                    _Err &= "El campo: pCVE_COMPANIA, no acepta valor CERO (0). <br>"
                End If

                If Val(pCVE_COMPANIA) < 0 Then
                    _Err &= "El campo: pCVE_COMPANIA, no se aceptan valores negativos. <br>"
                End If

                If pCVE_COMPANIA.IndexOf(".", 0) > 0 Then
                    _Err &= "El campo: pCVE_COMPANIA, no se aceptan valores decimales. <br>"
                End If
            End If

            If pCMP_DESCRIP_COMPANIA = "T" Then
                'No Validar este paremetro
            Else

                If pCMP_DESCRIP_COMPANIA = "" Or pCMP_DESCRIP_COMPANIA = " " Then
                    _Err &= "El campo: pCMP_DESCRIP_COMPANIA, no acepta valor blanco o espacio. <br>"
                End If

                If pCMP_DESCRIP_COMPANIA = "0" Then
                    _Err &= "El campo: pCMP_DESCRIP_COMPANIA, no acepta valor CERO (0). <br>"
                End If

                'Evaluar_longitud
                If pCMP_DESCRIP_COMPANIA.Length > 50 Then
                    _Err &= "El campo: pCMP_DESCRIP_COMPANIA, supera la longitud permitida. Longitud Permitida: 50.<br>"
                End If
            End If

            If pCMP_LOGO = "T" Then
                'No Validar este paremetro
            Else

                If pCMP_LOGO = "" Or pCMP_LOGO = " " Then
                    _Err &= "El campo: pCMP_LOGO, no acepta valor blanco o espacio. <br>"
                End If

                If pCMP_LOGO = "0" Then
                    _Err &= "El campo: pCMP_LOGO, no acepta valor CERO (0). <br>"
                End If

                'Evaluar_longitud
                If pCMP_LOGO.Length > 50 Then
                    _Err &= "El campo: pCMP_LOGO, supera la longitud permitida. Longitud Permitida: 50.<br>"
                End If
            End If

            If pCMP_URL_FACEBOOK = "T" Then
                'No Validar este paremetro
            Else

                If pCMP_URL_FACEBOOK = "" Or pCMP_URL_FACEBOOK = " " Then
                    _Err &= "El campo: pCMP_URL_FACEBOOK, no acepta valor blanco o espacio. <br>"
                End If

                If pCMP_URL_FACEBOOK = "0" Then
                    _Err &= "El campo: pCMP_URL_FACEBOOK, no acepta valor CERO (0). <br>"
                End If

                'Evaluar_longitud
                If pCMP_URL_FACEBOOK.Length > 50 Then
                    _Err &= "El campo: pCMP_URL_FACEBOOK, supera la longitud permitida. Longitud Permitida: 50.<br>"
                End If
            End If

            If pCMP_URL_TWITTER = "T" Then
                'No Validar este paremetro
            Else

                If pCMP_URL_TWITTER = "" Or pCMP_URL_TWITTER = " " Then
                    _Err &= "El campo: pCMP_URL_TWITTER, no acepta valor blanco o espacio. <br>"
                End If

                If pCMP_URL_TWITTER = "0" Then
                    _Err &= "El campo: pCMP_URL_TWITTER, no acepta valor CERO (0). <br>"
                End If

                'Evaluar_longitud
                If pCMP_URL_TWITTER.Length > 50 Then
                    _Err &= "El campo: pCMP_URL_TWITTER, supera la longitud permitida. Longitud Permitida: 50.<br>"
                End If
            End If

            If pCMP_URL_SITIO_OFICIAL = "T" Then
                'No Validar este paremetro
            Else

                If pCMP_URL_SITIO_OFICIAL = "" Or pCMP_URL_SITIO_OFICIAL = " " Then
                    _Err &= "El campo: pCMP_URL_SITIO_OFICIAL, no acepta valor blanco o espacio. <br>"
                End If

                If pCMP_URL_SITIO_OFICIAL = "0" Then
                    _Err &= "El campo: pCMP_URL_SITIO_OFICIAL, no acepta valor CERO (0). <br>"
                End If

                'Evaluar_longitud
                If pCMP_URL_SITIO_OFICIAL.Length > 50 Then
                    _Err &= "El campo: pCMP_URL_SITIO_OFICIAL, supera la longitud permitida. Longitud Permitida: 50.<br>"
                End If
            End If

            If pCMP_NOMBRE_ADMIN = "T" Then
                'No Validar este paremetro
            Else

                If pCMP_NOMBRE_ADMIN = "0" Then
                    _Err &= "El campo: pCMP_NOMBRE_ADMIN, no acepta valor CERO (0). <br>"
                End If

                'Evaluar_longitud
                If pCMP_NOMBRE_ADMIN.Length > 30 Then
                    _Err &= "El campo: pCMP_NOMBRE_ADMIN, supera la longitud permitida. Longitud Permitida: 30.<br>"
                End If
            End If

            If pCMP_AMATERNO_ADMIN = "T" Then
                'No Validar este paremetro
            Else

                If pCMP_AMATERNO_ADMIN = "0" Then
                    _Err &= "El campo: pCMP_AMATERNO_ADMIN, no acepta valor CERO (0). <br>"
                End If

                'Evaluar_longitud
                If pCMP_AMATERNO_ADMIN.Length > 30 Then
                    _Err &= "El campo: pCMP_AMATERNO_ADMIN, supera la longitud permitida. Longitud Permitida: 30.<br>"
                End If
            End If

            If pCMP_APATERNO_ADMIN = "T" Then
                'No Validar este paremetro
            Else

                If pCMP_APATERNO_ADMIN = "0" Then
                    _Err &= "El campo: pCMP_APATERNO_ADMIN, no acepta valor CERO (0). <br>"
                End If

                'Evaluar_longitud
                If pCMP_APATERNO_ADMIN.Length > 30 Then
                    _Err &= "El campo: pCMP_APATERNO_ADMIN, supera la longitud permitida. Longitud Permitida: 30.<br>"
                End If
            End If

            If pCMP_CORREO_ADMIN = "T" Then
                'No Validar este paremetro
            Else

                If pCMP_CORREO_ADMIN = "0" Then
                    _Err &= "El campo: pCMP_CORREO_ADMIN, no acepta valor CERO (0). <br>"
                End If

                'Evaluar_longitud
                If pCMP_CORREO_ADMIN.Length > 50 Then
                    _Err &= "El campo: pCMP_CORREO_ADMIN, supera la longitud permitida. Longitud Permitida: 50.<br>"
                End If
            End If

            ' Same user rules as the insert validator: non-blank, not "0", at most 30 characters.
            If pCMP_USUARIOREGISTRO = "T" Then
                'No Validar este parámetro
            Else

                If pCMP_USUARIOREGISTRO = "" Or pCMP_USUARIOREGISTRO = " " Then
                    _Err &= "El campo: pCMP_USUARIOREGISTRO, no acepta valor blanco o espacio. <br>"
                End If

                If pCMP_USUARIOREGISTRO = "0" Then
                    _Err &= "El campo: pCMP_USUARIOREGISTRO, no acepta valor CERO (0). <br>"
                End If

                'Evaluar_longitud
                If pCMP_USUARIOREGISTRO.Length > 30 Then
                    _Err &= "El campo: pCMP_USUARIOREGISTRO, supera la longitud permitida. Longitud Permitida: 30.<br>"
                End If
            End If

            ' Status checks match the lookup's: "2" passes, and "2.0" is rejected as a decimal.
            If pCMP_STATUS = "T" Then
                'No Validar este paremetro
            Else

                If pCMP_STATUS = "" Or pCMP_STATUS = " " Then
                    _Err &= "El campo: pCMP_STATUS, no acepta valor blanco o espacio. <br>"
                End If

                If pCMP_STATUS = "0" Then
                    _Err &= "El campo: pCMP_STATUS, no acepta valor CERO (0). <br>"
                End If

                If Val(pCMP_STATUS) < 0 Then
                    _Err &= "El campo: pCMP_STATUS, no se aceptan valores negativos. <br>"
                End If

                If pCMP_STATUS.IndexOf(".", 0) > 0 Then
                    _Err &= "El campo: pCMP_STATUS, no se aceptan valores decimales. <br>"
                End If
            End If
            ' "" is the only result that lets the full update build its command.
            Return _Err

        Catch ex As Exception
            ' As in the other validators, the exception text replaces everything gathered so far.
            _Err = ex.Message
            Return _Err
        End Try

    End Function

    ''' <summary>
    ''' Checks only the three values the status update sends, each with the same rules it gets in
    ''' the full update validator.
    ''' </summary>
    Private Function Validar_Datos_Update_Sts_TBL_COMPANIAS(ByVal pID_COMPANIA As String, pCMP_USUARIOREGISTRO As String, pCMP_STATUS As String) As String

        Dim _Err As String = ""

        Try

            ' ID checks: blank, "0", negative by Val, and a dot after the first character.
            If pID_COMPANIA = "T" Then
                'No Validar este paremetro
            Else

                If pID_COMPANIA = "" Or pID_COMPANIA = " " Then
                    _Err &= "El campo: pID_COMPANIA, no acepta valor blanco o espacio. <br>"
                End If

                If pID_COMPANIA = "0" Then
                    _Err &= "El campo: pID_COMPANIA, no acepta valor CERO (0). <br>"
                End If

                If Val(pID_COMPANIA) < 0 Then
                    _Err &= "El campo: pID_COMPANIA, no se aceptan valores negativos. <br>"
                End If

                If pID_COMPANIA.IndexOf(".", 0) > 0 Then
                    _Err &= "El campo: pID_COMPANIA, no se aceptan valores decimales. <br>"
                End If

            End If

            ' The user may be at most 30 characters and must be non-blank and not "0".
            If pCMP_USUARIOREGISTRO = "T" Then
                'No Validar este parámetro
            Else

                If pCMP_USUARIOREGISTRO = "" Or pCMP_USUARIOREGISTRO = " " Then
                    _Err &= "El campo: pCMP_USUARIOREGISTRO, no acepta valor blanco o espacio. <br>"
                End If

                If pCMP_USUARIOREGISTRO = "0" Then
                    _Err &= "El campo: pCMP_USUARIOREGISTRO, no acepta valor CERO (0). <br>"
                End If

                'Evaluar_longitud
                If pCMP_USUARIOREGISTRO.Length > 30 Then
                    _Err &= "El campo: pCMP_USUARIOREGISTRO, supera la longitud permitida. Longitud Permitida: 30.<br>"
                End If
            End If

            ' Status must be non-blank, not "0", not negative and without a decimal dot; "3"
            ' passes and "-3" is rejected.
            If pCMP_STATUS = "T" Then
                'No Validar este paremetro
            Else

                If pCMP_STATUS = "" Or pCMP_STATUS = " " Then
                    _Err &= "El campo: pCMP_STATUS, no acepta valor blanco o espacio. <br>"
                End If

                If pCMP_STATUS = "0" Then
                    _Err &= "El campo: pCMP_STATUS, no acepta valor CERO (0). <br>"
                End If

                If Val(pCMP_STATUS) < 0 Then
                    _Err &= "El campo: pCMP_STATUS, no se aceptan valores negativos. <br>"
                End If

                If pCMP_STATUS.IndexOf(".", 0) > 0 Then
                    _Err &= "El campo: pCMP_STATUS, no se aceptan valores decimales. <br>"
                End If
            End If
            ' An empty result lets F_SET_UPDATE_STS_TBL_COMPANIAS build and run its command.
            Return _Err

        Catch ex As Exception
            ' Messages collected before the exception are lost; only its text is returned.
            _Err = ex.Message
            Return _Err
        End Try

    End Function
End Class
