' Stand-in for the maker's general-functions library FuncionesGenerales10, which cannot be had here.
' It holds only the class and the two members that the back end calls.

Public Class Validaciones

   ''' <summary>
   ''' A DataSet with one table and one row: the code ("1" success, "0" failure) and the message.
   ''' </summary>
   Public Function CreaDataSetError(ByVal codigo As String, ByVal mensaje As String) As DataSet
      Dim Ds_Datos As New DataSet
      Dim Dt_Tabla As DataTable = Ds_Datos.Tables.Add("Table")
      Dt_Tabla.Columns.Add("ERROR", GetType(String))
      Dt_Tabla.Columns.Add("MENSAJE", GetType(String))
      Dt_Tabla.Rows.Add(codigo, mensaje)
      Return Ds_Datos
   End Function

   ''' <summary>
   ''' Gives back the procedure's DataSet with the code field in every table; a table that lacks it
   ''' gets it, with "1" on each row.
   ''' </summary>
   Public Function VerificaExistenciaCampoError(ByVal ds As DataSet) As DataSet
      For Each Dt_Tabla As DataTable In ds.Tables
         If Not Dt_Tabla.Columns.Contains("ERROR") Then
            Dt_Tabla.Columns.Add("ERROR", GetType(String)).DefaultValue = "1"
            For Each Dr_Fila As DataRow In Dt_Tabla.Rows
               Dr_Fila("ERROR") = "1"
            Next
         End If
      Next
      Return ds
   End Function

End Class
