' Checks four text filter values and, if they pass, runs the stored procedure
' SP_GET_TBL_FICHAHISTORICADET through TraeDataSetSQL, returning its DataSet. The validator
' returns a string of messages, where an empty string means every check passed. Any message, or an
' exception while querying, is turned into an error DataSet by FG_Validaciones.CreaDataSetError
' with code "0". A parameter equal to "T" skips all of its checks.
Imports System.Data.SqlClient
Public Class C_TBL_FICHAHISTORICADET
#Region "Funciones para devolver datos"

    ''' <summary>
    ''' Callers always receive a DataSet, so they must look at its contents to tell a query result
    ''' from an error; exceptions from the query do not propagate.
    ''' </summary>
    Public Function F_SP_GET_TBL_FICHAHISTORICADET(ByVal pID_FICHAHISTORICADET As String, ByVal pID_FICHAHISTORICA As String, ByVal pDETALLE As String, ByVal pSTATUS As String, ByVal str_NombreDataBase As String) As DataSet
        'Objetos 
        Dim Ds_Confirmacion As New DataSet
        Dim str_Resultado_Validacion As String
        'Validaciones
        str_Resultado_Validacion = Validar_Datos_SP_GET_TBL_FICHAHISTORICADET(pID_FICHAHISTORICADET, pID_FICHAHISTORICA, pDETALLE, pSTATUS)
        'Operaciones
        If str_Resultado_Validacion = "" Then
            Try
                '1. Agregar Comillas simples a las variables de texto.

                '2. Construcción de cadena SQL
                str_cadenaSQL = "SP_GET_TBL_FICHAHISTORICADET '" & Replace(pID_FICHAHISTORICADET, "'", "''") & "', '" & Replace(pID_FICHAHISTORICA, "'", "''") & "', '" & Replace(pDETALLE, "'", "''") & "', '" & Replace(pSTATUS, "'", "''") & "'"
                '3. Ejecución de cadena SQL
                Ds_Confirmacion = TraeDataSetSQL(str_cadenaSQL, str_NombreDataBase)
                '4. Extraer datos de variables del DataSet
                F_SP_GET_TBL_FICHAHISTORICADET = Ds_Confirmacion
            Catch ex As Exception
                str_mensaje = ex.Message
                ' The exception text from building or running the query becomes the error message.
                F_SP_GET_TBL_FICHAHISTORICADET = FG_Validaciones.CreaDataSetError("0", str_mensaje)
            End Try
        Else
            ' The validation messages, each ending in "<br>", are passed through unchanged as the
            ' error text.
            F_SP_GET_TBL_FICHAHISTORICADET = FG_Validaciones.CreaDataSetError("0", str_Resultado_Validacion)
        End If
    End Function
#End Region

#Region "Validar datos de Entrada"
    ''' <summary>
    ''' Each failed rule appends its own message, so one value can produce several. For example, "0"
    ''' is numeric and also equals "0", so it adds both the text-only message and the zero message.
    ''' </summary>
    Private Function Validar_Datos_SP_GET_TBL_FICHAHISTORICADET(ByVal pID_FICHAHISTORICADET As String, ByVal pID_FICHAHISTORICA As String, ByVal pDETALLE As String, ByVal pSTATUS As String) As String
        Dim lo_Validaciones As String = ""
        Try
            'Validaciones llave primaria
            'ID_FICHAHISTORICADET
            If pID_FICHAHISTORICADET <> "T" Then
                ' Only "" or a single space is caught here; two spaces pass. A Nothing value also
                ' compares equal to "" in Visual Basic, so it fails this check.
                If pID_FICHAHISTORICADET = "" Or pID_FICHAHISTORICADET = " " Then
                    lo_Validaciones += "El campo: pID_FICHAHISTORICADET, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pID_FICHAHISTORICADET <> "T" Then
                ' IsNumeric rejects anything that parses as a number, such as "12" or "1.5", so
                ' purely numeric values are refused. This means the zero check below only ever
                ' adds a second message.
                If IsNumeric(pID_FICHAHISTORICADET) Then
                    lo_Validaciones += "El campo: pID_FICHAHISTORICADET, solo se aceptan valores texto. <br>"
                End If
            End If
            If pID_FICHAHISTORICADET <> "T" Then
                If pID_FICHAHISTORICADET = "0" Then
                    lo_Validaciones += "El campo: pID_FICHAHISTORICADET, no acepta valor CERO (0). <br>"
                End If
            End If
            If pID_FICHAHISTORICADET <> "T" Then
                ' Up to 100 characters is allowed; a 101-character value fails. A Nothing value
                ' throws here and falls into the Catch.
                If pID_FICHAHISTORICADET.Length > 100 Then
                    lo_Validaciones += "El campo: pID_FICHAHISTORICADET, supera la longitud permitida. Longitud Permitida: 100.<br>"
                End If
            End If


            'ID_FICHAHISTORICA
            If pID_FICHAHISTORICA <> "T" Then
                ' The remaining fields follow the same four rules, in the same order and with the
                ' same 100-character limit.
                If pID_FICHAHISTORICA = "" Or pID_FICHAHISTORICA = " " Then
                    lo_Validaciones += "El campo: pID_FICHAHISTORICA, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pID_FICHAHISTORICA <> "T" Then
                If IsNumeric(pID_FICHAHISTORICA) Then
                    lo_Validaciones += "El campo: pID_FICHAHISTORICA, solo se aceptan valores texto. <br>"
                End If
            End If
            If pID_FICHAHISTORICA <> "T" Then
                If pID_FICHAHISTORICA = "0" Then
                    lo_Validaciones += "El campo: pID_FICHAHISTORICA, no acepta valor CERO (0). <br>"
                End If
            End If
            If pID_FICHAHISTORICA <> "T" Then
                If pID_FICHAHISTORICA.Length > 100 Then
                    lo_Validaciones += "El campo: pID_FICHAHISTORICA, supera la longitud permitida. Longitud Permitida: 100.<br>"
                End If
            End If


            'DETALLE
            If pDETALLE <> "T" Then
                If pDETALLE = "" Or pDETALLE = " " Then
                    lo_Validaciones += "El campo: pDETALLE, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pDETALLE <> "T" Then
                If IsNumeric(pDETALLE) Then
                    lo_Validaciones += "El campo: pDETALLE, solo se aceptan valores texto. <br>"
                End If
            End If
            If pDETALLE <> "T" Then
                If pDETALLE = "0" Then
                    lo_Validaciones += "El campo: pDETALLE, no acepta valor CERO (0). <br>"
                End If
            End If
            If pDETALLE <> "T" Then
                If pDETALLE.Length > 100 Then
                    lo_Validaciones += "El campo: pDETALLE, supera la longitud permitida. Longitud Permitida: 100.<br>"
                End If
            End If


            'STATUS
            If pSTATUS <> "T" Then
                If pSTATUS = "" Or pSTATUS = " " Then
                    lo_Validaciones += "El campo: pSTATUS, no acepta valor blanco o espacio. <br>"
                End If
            End If
            If pSTATUS <> "T" Then
                If IsNumeric(pSTATUS) Then
                    lo_Validaciones += "El campo: pSTATUS, solo se aceptan valores texto. <br>"
                End If
            End If
            If pSTATUS <> "T" Then
                If pSTATUS = "0" Then
                    lo_Validaciones += "El campo: pSTATUS, no acepta valor CERO (0). <br>"
                End If
            End If
            If pSTATUS <> "T" Then
                If pSTATUS.Length > 100 Then
                    lo_Validaciones += "El campo: pSTATUS, supera la longitud permitida. Longitud Permitida: 100.<br>"
                End If
            End If


            Validar_Datos_SP_GET_TBL_FICHAHISTORICADET = lo_Validaciones
        Catch ex As Exception
            ' An exception discards the messages already collected and returns only its own text.
            ' That text is still non-empty, so the caller skips the query. For example, Nothing
            ' for pID_FICHAHISTORICADET ends here at its Length check.
            lo_Validaciones = ex.Message
            Validar_Datos_SP_GET_TBL_FICHAHISTORICADET = lo_Validaciones

        End Try
    End Function
#End Region


End Class
