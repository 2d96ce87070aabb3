' Disabled: the libraries keep str_cadenaSQL and str_mensaje in modules shared by every caller.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Module M_Comun

   ''' <summary>
   ''' The SqlClient connection string that iniciar.sh hands on to the tests.
   ''' </summary>
   Public ReadOnly Cadena As String = Environment.GetEnvironmentVariable("CADENA_CONEXION_SQL")

   ''' <summary>
   ''' The OLE DB connection string that iniciar.sh hands on to the tests.
   ''' </summary>
   Public ReadOnly CadenaOleDb As String = Environment.GetEnvironmentVariable("CADENA_CONEXION_OLEDB")

   ''' <summary>
   ''' A connection string for calls that validation stops before they reach the database.
   ''' </summary>
   Public Const SinServidor As String = "Data Source=sin servidor"

   ''' <summary>
   ''' The SqlClient connection string with a pool of its own, by name, of one connection that a
   ''' call waits for at most 3 seconds: after a call that leaves it open, the next one fails.
   ''' </summary>
   Public Function CadenaDeUnaConexion(ByVal Nombre As String) As String
      Return Cadena & ";Application Name=" & Nombre & ";Max Pool Size=1;Connect Timeout=3"
   End Function

   ''' <summary>
   ''' The code ("1" or "0") of the first row of a DataSet given back by a class.
   ''' </summary>
   Public Function Codigo(ByVal Ds_Datos As DataSet) As String
      Return CStr(Ds_Datos.Tables(0).Rows(0)("ERROR"))
   End Function

   Public Function Mensaje(ByVal Ds_Datos As DataSet) As String
      Return CStr(Ds_Datos.Tables(0).Rows(0)("MENSAJE"))
   End Function

End Module
