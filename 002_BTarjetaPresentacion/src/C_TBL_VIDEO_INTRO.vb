' Wraps four stored-procedure calls on the video intro table: a lookup, an insert, a full update
' and a status update. Each public method first runs its own private validator. The validator
' returns an empty string when every field passes, or a list of messages joined with "<br>". Only
' an empty result lets the method reach SQL Server, using the connection string the caller passes
' in. The lookup goes through F_TraeDataSetProcedimiento, and both updates go through
' F_EjecutaProcedimiento; these two share F_CreaComandoProcedimiento, which binds values by
' position. The insert builds its own named-parameter command so it can read back the new id, and
' it reports failures as plain text rather than as a code "0" DataSet.
Imports System.Data.SqlClient

''' <summary>
''' Declares no fields of its own; the procedure name and the last error message go into the module
''' variables str_cadenaSQL and str_mensaje, which every instance and caller shares.
''' </summary>
Public Class C_TBL_VIDEO_INTRO

   Public Function F_GET_TBL_VIDEO_INTRO(ByVal pID_VIDEO_INTRO As String _
                                    , ByVal pCVE_DIVISION As String _
                                    , ByVal pVID_URL_VIDEO As String _
                                    , ByVal pVID_STATUS As String _
                                    , ByVal str_NombreDataBase As String _
                                                    ) As DataSet

      Dim Ds_Datos As New DataSet
      ' Any non-empty return blocks the database call, including an exception message raised
      ' inside the validator itself.
      Dim Str_Error As String = Validar_Datos_Get_TBL_VIDEO_INTRO(pID_VIDEO_INTRO _
                                    , pCVE_DIVISION _
                                    , pVID_URL_VIDEO _
                                    , pVID_STATUS _
                                                                   )

      If Str_Error = "" Then
         Try
            ' str_cadenaSQL is a shared module variable, so it is set right before the call that
            ' reads it.
            str_cadenaSQL = "SP_GET_TBL_VIDEO_INTRO"
            ' The four values bind as @P0 to @P3 in this order, so their order must follow the
            ' procedure's parameter list.
            Ds_Datos = F_TraeDataSetProcedimiento(str_cadenaSQL, str_NombreDataBase, pID_VIDEO_INTRO, pCVE_DIVISION, pVID_URL_VIDEO, pVID_STATUS)
            Return Ds_Datos
         Catch ex As Exception
            ' Keeping the text in the shared str_mensaje leaves the last message readable after
            ' the method returns.
            str_mensaje = ex.Message
            Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
         End Try
      Else
         Return FG_Validaciones.CreaDataSetError("0", Str_Error)
      End If

   End Function

   ''' <summary>
   ''' Returns the new row's id as text, or a message when validation or the call fails. Both
   ''' outcomes are plain Strings, so a caller can only tell them apart by content. Unlike the other
   ''' writes, it uses a StoredProcedure command with named parameters so that it can read an output
   ''' parameter.
   ''' </summary>
   Public Function F_SET_INSERT_TBL_VIDEO_INTRO(ByVal pCVE_DIVISION As String _
                                    , ByVal pVID_URL_VIDEO As String _
                                    , ByVal pVID_USUARIOREGISTRO As String _
                                    , ByVal str_NombreDataBase As String _
                                        ) As String


      Dim Str_Error As String = Validar_Datos_Insert_TBL_VIDEO_INTRO(pCVE_DIVISION _
                                    , pVID_URL_VIDEO _
                                    , pVID_USUARIOREGISTRO _
                                                                  )

      ' These initial objects are replaced inside the Try. Creating them here means the Catch
      ' never calls Close on Nothing, even when the SqlConnection constructor throws on a bad
      ' connection string.
      Dim Cn_ConexionSql As New SqlClient.SqlConnection
      Dim Cmd_ComandoSql As New SqlClient.SqlCommand
      Dim pParam As New SqlClient.SqlParameter

      Dim resultado As String

      If Str_Error = "" Then
         Try
            ' str_NombreDataBase is passed straight to SqlConnection, so it must hold a complete
            ' connection string, not only a database name.
            Cn_ConexionSql = New SqlConnection(str_NombreDataBase)
            Cmd_ComandoSql = New SqlCommand("SP_SET_INSERT_TBL_VIDEO_INTRO ", Cn_ConexionSql)
            Cmd_ComandoSql.CommandType = CommandType.StoredProcedure

            pParam = New SqlParameter("@PIN_CVE_DIVISION", SqlDbType.NVarChar, 100)
            pParam.Direction = ParameterDirection.Input
            pParam.Value = pCVE_DIVISION
            Cmd_ComandoSql.Parameters.Add(pParam)

            pParam = New SqlParameter("@PIN_VID_URL_VIDEO", SqlDbType.NVarChar, 300)
            pParam.Direction = ParameterDirection.Input
            pParam.Value = pVID_URL_VIDEO
            Cmd_ComandoSql.Parameters.Add(pParam)

            pParam = New SqlParameter("@PIN_VID_USUARIOREGISTRO", SqlDbType.NVarChar, 100)
            pParam.Direction = ParameterDirection.Input
            pParam.Value = pVID_USUARIOREGISTRO
            Cmd_ComandoSql.Parameters.Add(pParam)


            ' The procedure fills this output parameter with the id it assigns; its value can be
            ' read only after ExecuteNonQuery returns.
            pParam = New SqlParameter("@POU_ID_VIDEO_INTRO", SqlDbType.Decimal, 100)
            pParam.Direction = ParameterDirection.Output
            Cmd_ComandoSql.Parameters.Add(pParam)

            Cn_ConexionSql.Open()
            Cmd_ComandoSql.ExecuteNonQuery()
            ' Parameter values stay readable after the connection closes, so the id is read after
            ' Close.
            Cn_ConexionSql.Close()

            ' Convert.ToString turns a DBNull output into an empty string, so if the procedure
            ' never sets the id, the caller receives "".
            resultado = Convert.ToString(Cmd_ComandoSql.Parameters("@POU_ID_VIDEO_INTRO").Value)

            Return resultado

         Catch ex As Exception
            ' Close does nothing on a connection that never opened, so this is harmless when Open
            ' itself was the step that failed.
            Cn_ConexionSql.Close()
            str_mensaje = ex.Message
            Return str_mensaje
         End Try
      Else
         Return Str_Error
      End If

   End Function

   Public Function F_SET_UPDATE_TBL_VIDEO_INTRO(ByVal pID_VIDEO_INTRO As String _
                                    , ByVal pCVE_DIVISION As String _
                                    , ByVal pVID_URL_VIDEO As String _
                                    , ByVal pVID_USUARIOREGISTRO As String _
                                    , ByVal pVID_STATUS As String _
                                    , ByVal str_NombreDataBase As String _
                                       ) As DataSet

      Dim Ds_Datos As New DataSet
      Dim Str_Error As String = Validar_Datos_Update_TBL_VIDEO_INTRO(pID_VIDEO_INTRO _
                                    , pCVE_DIVISION _
                                    , pVID_URL_VIDEO _
                                    , pVID_USUARIOREGISTRO _
                                    , pVID_STATUS _
                                                                  )

      If Str_Error = "" Then
         Try
            str_cadenaSQL = "SP_SET_UPDATE_TBL_VIDEO_INTRO"
            Ds_Datos = F_EjecutaProcedimiento(str_cadenaSQL, str_NombreDataBase, pID_VIDEO_INTRO, pCVE_DIVISION, pVID_URL_VIDEO, pVID_USUARIOREGISTRO, pVID_STATUS)
            Return Ds_Datos
         Catch ex As Exception
            str_mensaje = ex.Message
            Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
         End Try
      Else
         Return FG_Validaciones.CreaDataSetError("0", Str_Error)
      End If

   End Function

   Public Function F_SET_UPDATE_STS_TBL_VIDEO_INTRO(ByVal pID_VIDEO_INTRO As String _
                                     , ByVal pVID_USUARIOREGISTRO As String _
                                     , ByVal pVID_STATUS As String _
                                     , ByVal str_NombreDataBase As String _
                                       ) As DataSet

      Dim Ds_Datos As New DataSet
      Dim Str_Error As String = Validar_Datos_Update_Sts_TBL_VIDEO_INTRO(pID_VIDEO_INTRO _
                                     , pVID_USUARIOREGISTRO _
                                     , pVID_STATUS _
                                                                  )

      ' The status update never receives division or URL, so its validator checks only these three
      ' values.
      If Str_Error = "" Then
         Try

            str_cadenaSQL = "SP_SET_UPDATE_TBL_VIDEO_INTRO_STS"
            Ds_Datos = F_EjecutaProcedimiento(str_cadenaSQL, str_NombreDataBase, pID_VIDEO_INTRO, pVID_USUARIOREGISTRO, pVID_STATUS)
            Return Ds_Datos

         Catch ex As Exception
            str_mensaje = ex.Message
            Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
         End Try
      Else
         Return FG_Validaciones.CreaDataSetError("0", Str_Error)
      End If

   End Function

   ''' <summary>
   ''' Runs every check on every field and appends one message per failed check, so one bad value
   ''' can yield several messages. Example: an id of "" fails both the blank check and the IsNumeric
   ''' check, giving two messages, while Val("") is 0, so the negative check adds nothing.
   ''' </summary>
   Private Function Validar_Datos_Get_TBL_VIDEO_INTRO(ByVal pID_VIDEO_INTRO As String _
                                    , ByVal pCVE_DIVISION As String _
                                    , ByVal pVID_URL_VIDEO As String _
                                    , ByVal pVID_STATUS As String _
                                                  ) As String

      Dim Str_Error As String = ""

      Try

         ' The "T" test wraps each check separately; a value of exactly "T" skips all five id
         ' checks.
         If pID_VIDEO_INTRO <> "T" Then
            If pID_VIDEO_INTRO = "" Or pID_VIDEO_INTRO = " " Then 'validar vacio o espacio
               Str_Error = Str_Error & "El campo: pID_VIDEO_INTRO, no acepta valor blanco o espacio. <br>"
            End If
         End If

         If pID_VIDEO_INTRO <> "T" Then
            ' IsNumeric accepts forms such as "-4" and "2.5"; the negative and decimal checks
            ' below reject those separately.
            If IsNumeric(pID_VIDEO_INTRO) = False Then 'validar que sea un valor numerico
               Str_Error = Str_Error & "El campo: pID_VIDEO_INTRO, solo se aceptan valores númericos. <br>"
            End If
         End If

         If pID_VIDEO_INTRO <> "T" Then
            If pID_VIDEO_INTRO = "0" Then 'validar no sea CERO
               Str_Error = Str_Error & "El campo: pID_VIDEO_INTRO, no acepta valor CERO (0). <br>"
            End If
         End If

         If pID_VIDEO_INTRO <> "T" Then
            ' Val reads leading numeric characters and stops at the first other character, so
            ' "abc" gives 0 and passes here; the IsNumeric check above has already flagged it.
            If Val(pID_VIDEO_INTRO) < 0 Then 'validar no sea negativo
               Str_Error = Str_Error & "El campo: pID_VIDEO_INTRO, no se aceptan valores negativos. <br>"
            End If
         End If

         If pID_VIDEO_INTRO <> "T" Then
            ' IndexOf returns -1 when there is no dot. The test >= 0 matches a dot anywhere, the
            ' first character included.
            If pID_VIDEO_INTRO.IndexOf(".", 0) >= 0 Then    'validar que no tenga punto decimal
               Str_Error = Str_Error & "El campo: pID_VIDEO_INTRO, no se aceptan valores decimales. <br>"
            End If
         End If


         ' Division is never tested as a number: only blank, "0" and length are checked.
         If pCVE_DIVISION <> "T" Then
            If pCVE_DIVISION = "" Or pCVE_DIVISION = " " Then 'validar vacio o espacio
               Str_Error = Str_Error & "El campo: pCVE_DIVISION, no acepta valor blanco o espacio. <br>"
            End If
         End If

         If pCVE_DIVISION <> "T" Then
            If pCVE_DIVISION = "0" Then 'validar no sea CERO
               Str_Error = Str_Error & "El campo: pCVE_DIVISION, no acepta valor CERO (0). <br>"
            End If
         End If


         'Si DATO se DEFINE LA LONGITUD DEL CAMPO
         If pCVE_DIVISION <> "T" Then
            ' A Nothing division passes the blank test (VB compares Nothing equal to ""), then
            ' throws here on .Length. The Catch then returns only the exception text.
            If pCVE_DIVISION.Length > 3 Then
               ' Example: "ABCD" has length 4 and adds this message; "ABC" passes.
               Str_Error = Str_Error & "El campo: pCVE_DIVISION, supera la longitud permitida. Longitud Permitida: 3." & "<br>"
            End If
         End If


         If pVID_URL_VIDEO <> "T" Then
            If pVID_URL_VIDEO = "" Or pVID_URL_VIDEO = " " Then 'validar vacio o espacio
               Str_Error = Str_Error & "El campo: pVID_URL_VIDEO, no acepta valor blanco o espacio. <br>"
            End If
         End If

         If pVID_URL_VIDEO <> "T" Then
            If pVID_URL_VIDEO = "0" Then 'validar no sea CERO
               Str_Error = Str_Error & "El campo: pVID_URL_VIDEO, no acepta valor CERO (0). <br>"
            End If
         End If


         'Si DATO se DEFINE LA LONGITUD DEL CAMPO
         If pVID_URL_VIDEO <> "T" Then
            If pVID_URL_VIDEO.Length > 300 Then
               Str_Error = Str_Error & "El campo: pVID_URL_VIDEO, supera la longitud permitida. Longitud Permitida: 300." & "<br>"
            End If
         End If


         ' Status has no IsNumeric check, so a value such as "A" passes: it is not blank, not "0",
         ' Val gives 0 and it holds no dot.
         If pVID_STATUS <> "T" Then
            If pVID_STATUS = "" Or pVID_STATUS = " " Then 'validar vacio o espacio
               Str_Error = Str_Error & "El campo: pVID_STATUS, no acepta valor blanco o espacio. <br>"
            End If
         End If

         If pVID_STATUS <> "T" Then
            If pVID_STATUS = "0" Then 'validar no sea CERO
               Str_Error = Str_Error & "El campo: pVID_STATUS, no acepta valor CERO (0). <br>"
            End If
         End If

         If pVID_STATUS <> "T" Then
            If Val(pVID_STATUS) < 0 Then 'validar no sea negativo
               Str_Error = Str_Error & "El campo: pVID_STATUS, no se aceptan valores negativos. <br>"
            End If
         End If

         If pVID_STATUS <> "T" Then
            If pVID_STATUS.IndexOf(".", 0) > 0 Then    'validar que no tenga punto decimal
               Str_Error = Str_Error & "El campo: pVID_STATUS, no se aceptan valores decimales. <br>"
            End If
         End If


         ' An empty string here means every field passed or was "T".
         Return Str_Error

      Catch ex As Exception
         ' The exception text replaces any messages gathered so far. Because it is non-empty, the
         ' caller still treats the input as invalid.
         Str_Error = ex.Message
         Return Str_Error
      End Try
   End Function

   ''' <summary>
   ''' Checks division (at most 3 characters), URL (at most 300) and user (at most 30). None of them
   ''' must be numeric, so each field is tested only for blank, "0" and length.
   ''' </summary>
   Private Function Validar_Datos_Insert_TBL_VIDEO_INTRO(ByVal pCVE_DIVISION As String _
                                    , ByVal pVID_URL_VIDEO As String _
                                    , ByVal pVID_USUARIOREGISTRO As String _
                                                 ) As String

      Dim Str_Error As String = ""

      Try

         If pCVE_DIVISION <> "T" Then
            If pCVE_DIVISION = "" Or pCVE_DIVISION = " " Then 'validar vacio o espacio
               Str_Error = Str_Error & "El campo: pCVE_DIVISION, no acepta valor blanco o espacio. <br>"
            End If
         End If

         If pCVE_DIVISION <> "T" Then
            If pCVE_DIVISION = "0" Then 'validar no sea CERO
               Str_Error = Str_Error & "El campo: pCVE_DIVISION, no acepta valor CERO (0). <br>"
            End If
         End If


         'Si DATO se DEFINE LA LONGITUD DEL CAMPO
         If pCVE_DIVISION <> "T" Then
            If pCVE_DIVISION.Length > 3 Then
               Str_Error = Str_Error & "El campo: pCVE_DIVISION, supera la longitud permitida. Longitud Permitida: 3." & "<br>"
            End If
         End If


         ' Example: a URL of 301 characters adds the length message; one of exactly 300 passes.
         If pVID_URL_VIDEO <> "T" Then
            If pVID_URL_VIDEO = "" Or pVID_URL_VIDEO = " " Then 'validar vacio o espacio
               Str_Error = Str_Error & "El campo: pVID_URL_VIDEO, no acepta valor blanco o espacio. <br>"
            End If
         End If

         If pVID_URL_VIDEO <> "T" Then
            If pVID_URL_VIDEO = "0" Then 'validar no sea CERO
               Str_Error = Str_Error & "El campo: pVID_URL_VIDEO, no acepta valor CERO (0). <br>"
            End If
         End If


         'Si DATO se DEFINE LA LONGITUD DEL CAMPO
         If pVID_URL_VIDEO <> "T" Then
            If pVID_URL_VIDEO.Length > 300 Then
               Str_Error = Str_Error & "El campo: pVID_URL_VIDEO, supera la longitud permitida. Longitud Permitida: 300." & "<br>"
            End If
         End If


         If pVID_USUARIOREGISTRO <> "T" Then
            If pVID_USUARIOREGISTRO = "" Or pVID_USUARIOREGISTRO = " " Then 'validar vacio o espacio
               Str_Error = Str_Error & "El campo: pVID_USUARIOREGISTRO, no acepta valor blanco o espacio. <br>"
            End If
         End If

         If pVID_USUARIOREGISTRO <> "T" Then
            If pVID_USUARIOREGISTRO = "0" Then 'validar no sea CERO
               Str_Error = Str_Error & "El campo: pVID_USUARIOREGISTRO, no acepta valor CERO (0). <br>"
            End If
         End If


         'Si DATO se DEFINE LA LONGITUD DEL CAMPO
         If pVID_USUARIOREGISTRO <> "T" Then
            ' This limit of 30 is tighter than the 100-character size given to
            ' @PIN_VID_USUARIOREGISTRO, so the validator is what enforces the shorter value.
            If pVID_USUARIOREGISTRO.Length > 30 Then
               Str_Error = Str_Error & "El campo: pVID_USUARIOREGISTRO, supera la longitud permitida. Longitud Permitida: 30." & "<br>"
            End If
         End If

         Return Str_Error

      Catch ex As Exception
         Str_Error = ex.Message
         Return Str_Error
      End Try
   End Function

   ''' <summary>
   ''' Applies the lookup's id, division, URL and status rules, and the user rules of the status
   ''' update.
   ''' </summary>
   Private Function Validar_Datos_Update_TBL_VIDEO_INTRO(ByVal pID_VIDEO_INTRO As String _
                                    , ByVal pCVE_DIVISION As String _
                                    , ByVal pVID_URL_VIDEO As String _
                                    , ByVal pVID_USUARIOREGISTRO As String _
                                    , ByVal pVID_STATUS As String _
                                        ) As String

      Dim Str_Error As String = ""

      Try

         ' Id rules: blank, non-numeric, "0", negative and a dot, each skipped for "T".
         If pID_VIDEO_INTRO <> "T" Then
            If pID_VIDEO_INTRO = "" Or pID_VIDEO_INTRO = " " Then 'validar vacio o espacio
               Str_Error = Str_Error & "El campo: pID_VIDEO_INTRO, no acepta valor blanco o espacio. <br>"
            End If
         End If

         If pID_VIDEO_INTRO <> "T" Then
            If IsNumeric(pID_VIDEO_INTRO) = False Then 'validar que sea un valor numerico
               Str_Error = Str_Error & "El campo: pID_VIDEO_INTRO, solo se aceptan valores númericos. <br>"
            End If
         End If

         If pID_VIDEO_INTRO <> "T" Then
            If pID_VIDEO_INTRO = "0" Then 'validar no sea CERO
               Str_Error = Str_Error & "El campo: pID_VIDEO_INTRO, no acepta valor CERO (0). <br>"
            End If
         End If

         If pID_VIDEO_INTRO <> "T" Then
            If Val(pID_VIDEO_INTRO) < 0 Then 'validar no sea negativo
               Str_Error = Str_Error & "El campo: pID_VIDEO_INTRO, no se aceptan valores negativos. <br>"
            End If
         End If

         If pID_VIDEO_INTRO <> "T" Then
            If pID_VIDEO_INTRO.IndexOf(".", 0) > 0 Then    'validar que no tenga punto decimal
               Str_Error = Str_Error & "El campo: pID_VIDEO_INTRO, no se aceptan valores decimales. <br>"
            End If
         End If


         If pCVE_DIVISION <> "T" Then
            If pCVE_DIVISION = "" Or pCVE_DIVISION = " " Then 'validar vacio o espacio
               Str_Error = Str_Error & "El campo: pCVE_DIVISION, no acepta valor blanco o espacio. <br>"
            End If
         End If

         If pCVE_DIVISION <> "T" Then
            If pCVE_DIVISION = "0" Then 'validar no sea CERO
               Str_Error = Str_Error & "El campo: pCVE_DIVISION, no acepta valor CERO (0). <br>"
            End If
         End If


         'Si DATO se DEFINE LA LONGITUD DEL CAMPO
         If pCVE_DIVISION <> "T" Then
            If pCVE_DIVISION.Length > 3 Then
               Str_Error = Str_Error & "El campo: pCVE_DIVISION, supera la longitud permitida. Longitud Permitida: 3." & "<br>"
            End If
         End If


         If pVID_URL_VIDEO <> "T" Then
            If pVID_URL_VIDEO = "" Or pVID_URL_VIDEO = " " Then 'validar vacio o espacio
               Str_Error = Str_Error & "El campo: pVID_URL_VIDEO, no acepta valor blanco o espacio. <br>"
            End If
         End If

         If pVID_URL_VIDEO <> "T" Then
            If pVID_URL_VIDEO = "0" Then 'validar no sea CERO
               Str_Error = Str_Error & "El campo: pVID_URL_VIDEO, no acepta valor CERO (0). <br>"
            End If
         End If


         'Si DATO se DEFINE LA LONGITUD DEL CAMPO
         If pVID_URL_VIDEO <> "T" Then
            If pVID_URL_VIDEO.Length > 300 Then
               Str_Error = Str_Error & "El campo: pVID_URL_VIDEO, supera la longitud permitida. Longitud Permitida: 300." & "<br>"
            End If
         End If


         ' User checks run between the URL and status checks, so their messages appear in that
         ' order in the returned text.
         If pVID_USUARIOREGISTRO <> "T" Then
            If pVID_USUARIOREGISTRO = "" Or pVID_USUARIOREGISTRO = " " Then 'validar vacio o espacio
               Str_Error = Str_Error & "El campo: pVID_USUARIOREGISTRO, no acepta valor blanco o espacio. <br>"
            End If
         End If

         If pVID_USUARIOREGISTRO <> "T" Then
            If pVID_USUARIOREGISTRO = "0" Then 'validar no sea CERO
               Str_Error = Str_Error & "El campo: pVID_USUARIOREGISTRO, no acepta valor CERO (0). <br>"
            End If
         End If


         'Si DATO se DEFINE LA LONGITUD DEL CAMPO
         If pVID_USUARIOREGISTRO <> "T" Then
            If pVID_USUARIOREGISTRO.Length > 30 Then
               Str_Error = Str_Error & "El campo: pVID_USUARIOREGISTRO, supera la longitud permitida. Longitud Permitida: 30." & "<br>"
            End If
         End If


         If pVID_STATUS <> "T" Then
            If pVID_STATUS = "" Or pVID_STATUS = " " Then 'validar vacio o espacio
               Str_Error = Str_Error & "El campo: pVID_STATUS, no acepta valor blanco o espacio. <br>"
            End If
         End If

         If pVID_STATUS <> "T" Then
            If pVID_STATUS = "0" Then 'validar no sea CERO
               Str_Error = Str_Error & "El campo: pVID_STATUS, no acepta valor CERO (0). <br>"
            End If
         End If

         If pVID_STATUS <> "T" Then
            If Val(pVID_STATUS) < 0 Then 'validar no sea negativo
               Str_Error = Str_Error & "El campo: pVID_STATUS, no se aceptan valores negativos. <br>"
            End If
         End If

         If pVID_STATUS <> "T" Then
            If pVID_STATUS.IndexOf(".", 0) > 0 Then    'validar que no tenga punto decimal
               Str_Error = Str_Error & "El campo: pVID_STATUS, no se aceptan valores decimales. <br>"
            End If
         End If


         Return Str_Error

      Catch ex As Exception
         Str_Error = ex.Message
         Return Str_Error
      End Try
   End Function

   ''' <summary>
   ''' Validates only the three values the status update sends; it is the only validator without
   ''' division or URL checks.
   ''' </summary>
   Private Function Validar_Datos_Update_Sts_TBL_VIDEO_INTRO(ByVal pID_VIDEO_INTRO As String _
                                     , ByVal pVID_USUARIOREGISTRO As String _
                                     , ByVal pVID_STATUS As String _
                                         ) As String

      Dim Str_Error As String = ""

      Try

         If pID_VIDEO_INTRO <> "T" Then
            If pID_VIDEO_INTRO = "" Or pID_VIDEO_INTRO = " " Then 'validar vacio o espacio
               Str_Error = Str_Error & "El campo: pID_VIDEO_INTRO, no acepta valor blanco o espacio. <br>"
            End If
         End If

         If pID_VIDEO_INTRO <> "T" Then
            If IsNumeric(pID_VIDEO_INTRO) = False Then 'validar que sea un valor numerico
               Str_Error = Str_Error & "El campo: pID_VIDEO_INTRO, solo se aceptan valores númericos. <br>"
            End If
         End If

         If pID_VIDEO_INTRO <> "T" Then
            If pID_VIDEO_INTRO = "0" Then 'validar no sea CERO
               Str_Error = Str_Error & "El campo: pID_VIDEO_INTRO, no acepta valor CERO (0). <br>"
            End If
         End If

         If pID_VIDEO_INTRO <> "T" Then
            If Val(pID_VIDEO_INTRO) < 0 Then 'validar no sea negativo
               Str_Error = Str_Error & "El campo: pID_VIDEO_INTRO, no se aceptan valores negativos. <br>"
            End If
         End If

         If pID_VIDEO_INTRO <> "T" Then
            If pID_VIDEO_INTRO.IndexOf(".", 0) > 0 Then    'validar que no tenga punto decimal
               Str_Error = Str_Error & "El campo: pID_VIDEO_INTRO, no se aceptan valores decimales. <br>"
            End If
         End If


         ' User rules match the insert: blank, "0" and at most 30 characters.
         If pVID_USUARIOREGISTRO <> "T" Then
            If pVID_USUARIOREGISTRO = "" Or pVID_USUARIOREGISTRO = " " Then 'validar vacio o espacio
               Str_Error = Str_Error & "El campo: pVID_USUARIOREGISTRO, no acepta valor blanco o espacio. <br>"
            End If
         End If

         If pVID_USUARIOREGISTRO <> "T" Then
            If pVID_USUARIOREGISTRO = "0" Then 'validar no sea CERO
               Str_Error = Str_Error & "El campo: pVID_USUARIOREGISTRO, no acepta valor CERO (0). <br>"
            End If
         End If


         'Si DATO se DEFINE LA LONGITUD DEL CAMPO
         If pVID_USUARIOREGISTRO <> "T" Then
            ' Example: a 31-character user adds this message; exactly 30 passes.
            If pVID_USUARIOREGISTRO.Length > 30 Then
               Str_Error = Str_Error & "El campo: pVID_USUARIOREGISTRO, supera la longitud permitida. Longitud Permitida: 30." & "<br>"
            End If
         End If

         If pVID_STATUS <> "T" Then
            If pVID_STATUS = "" Or pVID_STATUS = " " Then 'validar vacio o espacio
               Str_Error = Str_Error & "El campo: pVID_STATUS, no acepta valor blanco o espacio. <br>"
            End If
         End If

         If pVID_STATUS <> "T" Then
            If pVID_STATUS = "0" Then 'validar no sea CERO
               Str_Error = Str_Error & "El campo: pVID_STATUS, no acepta valor CERO (0). <br>"
            End If
         End If

         If pVID_STATUS <> "T" Then
            If Val(pVID_STATUS) < 0 Then 'validar no sea negativo
               Str_Error = Str_Error & "El campo: pVID_STATUS, no se aceptan valores negativos. <br>"
            End If
         End If

         If pVID_STATUS <> "T" Then
            If pVID_STATUS.IndexOf(".", 0) > 0 Then    'validar que no tenga punto decimal
               Str_Error = Str_Error & "El campo: pVID_STATUS, no se aceptan valores decimales. <br>"
            End If
         End If


         Return Str_Error

      Catch ex As Exception
         Str_Error = ex.Message
         Return Str_Error
      End Try
   End Function

   Private Function F_CreaComandoProcedimiento(ByVal strProcedimiento As String _
                                    , ByVal Cn_Conexion As SqlConnection _
                                    , ByVal pValores() As String _
                                       ) As SqlCommand
      Dim Cmd_Comando As New SqlCommand()
      Cmd_Comando.Connection = Cn_Conexion
      ' VB array bounds are inclusive, so the upper bound is Length - 1. An empty pValores gives
      ' an empty array, and the command text becomes the procedure name plus a trailing space.
      Dim Str_Nombres(pValores.Length - 1) As String
      For i As Integer = 0 To pValores.Length - 1
         Str_Nombres(i) = "@P" & i.ToString()
         ' Every value goes as NVarChar, so the procedure's declared parameter types do any
         ' conversion; a Nothing element is sent as an empty string.
         Cmd_Comando.Parameters.Add(New SqlParameter(Str_Nombres(i), SqlDbType.NVarChar)).Value = If(pValores(i), "")
      Next
      Cmd_Comando.CommandText = strProcedimiento + " " + String.Join(", ", Str_Nombres)
      Return Cmd_Comando
   End Function

   ''' <summary>
   ''' Fill opens and closes the connection itself, which is why there is no explicit Open. On any
   ''' exception the code "0" message also carries the statement text.
   ''' </summary>
   Private Function F_TraeDataSetProcedimiento(ByVal strSQL As String _
                                    , ByVal strDataBASE As String _
                                    , ByVal ParamArray pValores() As String _
                                       ) As DataSet
      Dim DS_Datos As New DataSet
      Try
         Using CN_Conexion As New SqlConnection(strDataBASE)
            ' The Using blocks dispose of the adapter, the command and then the connection, even
            ' when Fill throws.
            Using CMD_Comando As SqlCommand = F_CreaComandoProcedimiento(strSQL, CN_Conexion, pValores)
               Using DA_Adaptador As New SqlDataAdapter(CMD_Comando)
                  DA_Adaptador.Fill(DS_Datos)
               End Using
            End Using
         End Using

         DS_Datos = FG_Validaciones.VerificaExistenciaCampoError(DS_Datos)

         Return DS_Datos
      Catch ex As Exception
         Return FG_Validaciones.CreaDataSetError("0", ex.Message + " Sentencia " + strSQL)
      End Try
   End Function

   ''' <summary>
   ''' Returns a CreaDataSetError DataSet: code "1" with the procedure's first scalar value as text,
   ''' or code "0" with the exception message.
   ''' </summary>
   Private Function F_EjecutaProcedimiento(ByVal strSQL As String _
                                    , ByVal strDataBASE As String _
                                    , ByVal ParamArray pValores() As String _
                                       ) As DataSet
      Dim Num_IdAfectados As Decimal = 0
      Dim DS_Retorno As New DataSet
      Try
         Using Cn_ConexionSql As New SqlConnection(strDataBASE)
            ' ExecuteScalar needs an open connection, unlike Fill; the Using block still closes it
            ' when the command throws.
            Cn_ConexionSql.Open()
            Using Cmd_ComandoSql As SqlCommand = F_CreaComandoProcedimiento(strSQL, Cn_ConexionSql, pValores)
               ' ExecuteScalar returns the first column of the first row. With no rows it returns
               ' Nothing, which Convert.ToDecimal turns into 0; a DBNull value throws instead and
               ' lands in the Catch.
               Num_IdAfectados = Convert.ToDecimal(Cmd_ComandoSql.ExecuteScalar)
            End Using
         End Using

         ' Example: a scalar of 3 gives code "1" with the text "3"; a row-less result gives "0"
         ' under code "1".
         DS_Retorno = FG_Validaciones.CreaDataSetError("1", Num_IdAfectados.ToString)
      Catch ex As Exception
         DS_Retorno = FG_Validaciones.CreaDataSetError("0", ex.Message)
      End Try

      Return DS_Retorno
   End Function

End Class
