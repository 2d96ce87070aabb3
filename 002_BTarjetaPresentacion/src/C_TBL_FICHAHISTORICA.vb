Imports System
Imports System.Data
Imports System.Data.SqlClient

''' <summary>
''' Historical records are only read; the SET region holds no methods.
''' </summary>
Public Class C_TBL_FICHAHISTORICA
#Region "GET"
    'SP_GET_TBL_FICHAHISTORICA
    Public Function F_SP_GET_TBL_FICHAHISTORICA(ByVal pID_FICHAHISTORICA As String, ByVal pSTATUS As String, ByVal str_NombreDataBase As String) As DataSet
        ' Same contract as the division queries: inputs are validated first, and failures come
        ' back as a dataset from CreaDataSetError with "0".
        Dim ds_DatosDevueltos As New DataSet

        Dim str_mensaje As String
        str_mensaje = Validar_Datos_SP_GET_TBL_FICHAHISTORICA(pID_FICHAHISTORICA, pSTATUS)
        If str_mensaje = "" Then
            Try

                'Consultamos la base de datos 
                str_cadenaSQL = "SP_GET_TBL_FICHAHISTORICA '" & Replace(pID_FICHAHISTORICA, "'", "''") & "', '" & Replace(pSTATUS, "'", "''") & "'"
                ds_DatosDevueltos = TraeDataSetSQL(str_cadenaSQL, str_NombreDataBase)
                Return ds_DatosDevueltos
            Catch ex As Exception
                M_Variables.str_mensaje = ex.Message
                Return FG_Validaciones.CreaDataSetError("0", M_Variables.str_mensaje)
            End Try
        Else
            Return FG_Validaciones.CreaDataSetError("0", str_mensaje)
        End If


    End Function

    ''' <summary>
    ''' A value of exactly "T" skips every rule for its field. Messages accumulate with
    ''' "&lt;br&gt;", and "" means the query may run.
    ''' </summary>
    Private Function Validar_Datos_SP_GET_TBL_FICHAHISTORICA(ByVal pID_FICHAHISTORICA As String, ByVal pSTATUS As String) As String
        'Validar que el campo pID_FICHAHISTORICA, no se acepte valor: Vacio.
        'Validar que el campo pID_FICHAHISTORICA, no se acepte valor: Blanco o espacio.
        'Validar que el campo pID_FICHAHISTORICA, no se acepte valor: Numerico.
        'Validar que el campo pID_FICHAHISTORICA, no se acepte valor: Cero0.
        'longitud de campo pID_FICHAHISTORICA en la base de datos: 100, validar que no se pase de esa longitud.
        'Validar que el campo pSTATUS, no se acepte valor: Vacio.
        'Validar que el campo pSTATUS, no se acepte valor: Blanco o espacio.
        'Validar que el campo pSTATUS, no se acepte valor: Numerico.
        'Validar que el campo pSTATUS, no se acepte valor: Cero0.
        'longitud de campo pSTATUS en la base de datos: 100, validar que no se pase de esa longitud.

        Dim str_mensaje As String = ""
        Try

            If pID_FICHAHISTORICA <> "T" Then
                If pID_FICHAHISTORICA = "" Or pID_FICHAHISTORICA = " " Then
                    str_mensaje = str_mensaje & "El campo: pID_FICHAHISTORICA, no acepta valor blanco o espacio. " & "<br>"
                End If
            End If
            If pID_FICHAHISTORICA <> "T" Then
                ' Any value IsNumeric accepts, such as "12", is rejected here. "0" is numeric too,
                ' so it gets both this message and the zero message below.
                If IsNumeric(pID_FICHAHISTORICA) Then
                    str_mensaje = str_mensaje & "El campo: pID_FICHAHISTORICA, solo se aceptan valores texto. " & "<br>"
                End If
            End If
            If pID_FICHAHISTORICA <> "T" Then
                If pID_FICHAHISTORICA = "0" Then
                    str_mensaje = str_mensaje & "El campo: pID_FICHAHISTORICA, no acepta valor CERO (0). " & "<br>"
                End If
            End If
            If pID_FICHAHISTORICA <> "T" Then
                ' Limit is 100 characters; 101 characters produce the length message.
                If pID_FICHAHISTORICA.Length > 100 Then
                    str_mensaje = str_mensaje & "El campo: pID_FICHAHISTORICA, supera la longitud permitida. Longitud Permitida: 100." & "<br>"
                End If
            End If

            If pSTATUS <> "T" Then
                If pSTATUS = "" Or pSTATUS = " " Then
                    str_mensaje = str_mensaje & "El campo: pSTATUS, no acepta valor blanco o espacio. " & "<br>"
                End If
            End If
            If pSTATUS <> "T" Then
                If IsNumeric(pSTATUS) Then
                    str_mensaje = str_mensaje & "El campo: pSTATUS, solo se aceptan valores texto. " & "<br>"
                End If
            End If
            If pSTATUS <> "T" Then
                If pSTATUS = "0" Then
                    str_mensaje = str_mensaje & "El campo: pSTATUS, no acepta valor CERO (0). " & "<br>"
                End If
            End If
            If pSTATUS <> "T" Then
                If pSTATUS.Length > 100 Then
                    str_mensaje = str_mensaje & "El campo: pSTATUS, supera la longitud permitida. Longitud Permitida: 100." & "<br>"
                End If
            End If

            Return str_mensaje

        Catch ex As Exception
            str_mensaje = ex.Message
            Return str_mensaje
        End Try

    End Function

#End Region
#Region "SET"

#End Region
End Class
