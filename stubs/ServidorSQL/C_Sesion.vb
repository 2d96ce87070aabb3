' Part of the SQL Server stand-in: one client connection, from its pre-login to its last request.
' Each request becomes one call of the PostgreSQL function named like the procedure, its values
' passed as text parameters.

Public Class C_Parametro
   Public Nombre As String
   Public Salida As Boolean
   Public Tipo As C_Tipo
   Public Valor As Object
End Class

Public Class C_Sesion

   ' SQL batch: NAME 'v1', 'v2', ...
   Private Shared ReadOnly Lote As New Regex("^\s*(?<nombre>\w+)(\s+N?'(?<valor>(?:[^']|'')*)'(\s*,\s*N?'(?<valor>(?:[^']|'')*)')*)?\s*$", RegexOptions.Singleline)
   ' Statement of sp_executesql: NAME @P0, @P1, ...
   Private Shared ReadOnly Sentencia As New Regex("^\s*(?<nombre>\w+)(\s+(?<valor>@\w+)(\s*,\s*(?<valor>@\w+))*)?\s*$")
   Private Shared ReadOnly NombreValido As New Regex("^[A-Za-z_][A-Za-z0-9_]*$")
   Private Const SP_EXECUTESQL As Integer = 10

   Private ReadOnly Cliente As TcpClient
   Private ReadOnly Flujo As NetworkStream
   Private ReadOnly Fuente As NpgsqlDataSource
   Private TamanoPaquete As Integer = 4096

   Public Sub New(ByVal Cliente As TcpClient, ByVal Fuente As NpgsqlDataSource)
      Me.Cliente = Cliente
      Me.Flujo = Cliente.GetStream()
      Me.Fuente = Fuente
   End Sub

   Public Sub Atender()
      Try
         Dim Tipo As Byte
         Dim Mensaje As Byte() = Nothing
         Do While LeerMensaje(Tipo, Mensaje)
            Select Case Tipo
               Case &H12 : Enviar(Prelogin())
               Case &H10 : Enviar(Login(Mensaje))
               Case &H1, &H3 : Enviar(Peticion(Tipo, Mensaje))
               ' An attention gets only its DONE acknowledgement. Requests here run to their end
               ' before the next message is read, so nothing is cancelled, unlike SQL Server,
               ' which stops the running request.
               Case &H6
                  Dim Respuesta As New C_Respuesta
                  Respuesta.Fin(&HFD, &H20, 0)
                  Enviar(Respuesta.Bytes())
            End Select
         Loop
      Catch ex As IOException
      Finally
         Cliente.Close()
      End Try
   End Sub

   ''' <summary>
   ''' Reads the packets of one message, up to the one marked end of message.
   ''' </summary>
   Private Function LeerMensaje(ByRef Tipo As Byte, ByRef Mensaje As Byte()) As Boolean
      Dim Datos As New MemoryStream
      Dim Cabecera(7) As Byte
      Do
         If Not LeerExacto(Cabecera) Then Return False
         Tipo = Cabecera(0)
         Dim Cuerpo(((CInt(Cabecera(2)) << 8) Or Cabecera(3)) - 9) As Byte
         If Not LeerExacto(Cuerpo) Then Return False
         Datos.Write(Cuerpo, 0, Cuerpo.Length)
      Loop Until (Cabecera(1) And 1) = 1
      Mensaje = Datos.ToArray()
      Return True
   End Function

   Private Function LeerExacto(ByVal Bufer As Byte()) As Boolean
      Try
         Flujo.ReadExactly(Bufer)
         Return True
      Catch ex As EndOfStreamException
         Return False
      End Try
   End Function

   Private Sub Enviar(ByVal Datos As Byte())
      Dim Inicio As Integer = 0
      Dim Paquete As Integer = 1
      Dim Ultimo As Boolean
      Do
         Dim Largo = Math.Min(TamanoPaquete - 8, Datos.Length - Inicio)
         Ultimo = Inicio + Largo >= Datos.Length
         ' Every packet carries SPID 0 in its header, where SQL Server puts the session's own id.
         Flujo.Write(New Byte() {4, If(Ultimo, 1, 0), (Largo + 8) >> 8, (Largo + 8) And &HFF, 0, 0, Paquete Mod 256, 0})
         Flujo.Write(Datos, Inicio, Largo)
         Inicio += Largo
         Paquete += 1
      Loop Until Ultimo
   End Sub

   ''' <summary>
   ''' VERSION, ENCRYPTION (not supported, so the login comes in the clear and no TLS is used),
   ''' INSTOPT and MARS.
   ''' </summary>
   Private Function Prelogin() As Byte()
      Return New Byte() {0, 0, 21, 0, 6, 1, 0, 27, 0, 1, 2, 0, 28, 0, 1, 4, 0, 29, 0, 1, &HFF,
                         16, 0, 7, 208, 0, 0, 2, 0, 0}
   End Function

   ''' <summary>
   ''' Lets any user in: LOGINACK, ENVCHANGE (database, collation, packet size) and DONE.
   ''' </summary>
   Private Function Login(ByVal Mensaje As Byte()) As Byte()
      ' The database named in the login is taken as it stands and reported as the current one,
      ' with no check that it exists. SQL Server refuses a login to a database it cannot open.
      Dim Base = Encoding.Unicode.GetString(Mensaje, BitConverter.ToUInt16(Mensaje, 68), 2 * BitConverter.ToUInt16(Mensaje, 70))
      Dim Respuesta As New C_Respuesta
      Respuesta.CambioEntorno(1, C_Respuesta.BVarchar(Base), C_Respuesta.BVarchar("master"))
      Respuesta.CambioEntorno(7, New Byte() {5, &H9, &H4, &HD0, 0, &H34}, New Byte() {0})
      Respuesta.AcuseLogin()
      If BitConverter.ToInt32(Mensaje, 8) > 0 Then TamanoPaquete = BitConverter.ToInt32(Mensaje, 8)
      Respuesta.CambioEntorno(4, C_Respuesta.BVarchar(TamanoPaquete.ToString()), C_Respuesta.BVarchar("4096"))
      Respuesta.Fin(&HFD, 0, 0)
      Return Respuesta.Bytes()
   End Function

   ''' <summary>
   ''' An SQL batch (&amp;H1) or an RPC (&amp;H3), both after ALL_HEADERS.
   ''' </summary>
   Private Function Peticion(ByVal Tipo As Byte, ByVal Mensaje As Byte()) As Byte()
      Dim Lector As New BinaryReader(New MemoryStream(Mensaje))
      Lector.ReadBytes(Lector.ReadInt32() - 4)
      Dim Respuesta As New C_Respuesta
      Try
         If Tipo = &H1 Then
            Dim Texto = Encoding.Unicode.GetString(Lector.ReadBytes(Mensaje.Length))
            Dim Llamada = Lote.Match(Texto)
            If Not Llamada.Success Then Throw New NotSupportedException("ServidorSQL solo admite llamadas NOMBRE 'valor', ...: " & Texto)
            Dim Datos = Llamar(Llamada.Groups("nombre").Value, Llamada.Groups("valor").Captures.Select(Function(C) CObj(C.Value.Replace("''", "'"))))
            Respuesta.Tabla(Datos)
            Respuesta.Fin(&HFD, &H10, Datos.Rows.Count)
         Else
            Dim Largo As Integer = Lector.ReadUInt16()
            Dim Procedimiento As Integer = -1
            Dim Nombre As String = ""
            If Largo = &HFFFF Then Procedimiento = Lector.ReadUInt16() Else Nombre = Encoding.Unicode.GetString(Lector.ReadBytes(2 * Largo))
            Lector.ReadUInt16()
            Dim Parametros As New List(Of C_Parametro)
            Do While Lector.BaseStream.Position < Lector.BaseStream.Length
               Dim Parametro As New C_Parametro With {.Nombre = Encoding.Unicode.GetString(Lector.ReadBytes(2 * Lector.ReadByte()))}
               Parametro.Salida = (Lector.ReadByte() And 1) = 1
               Parametro.Tipo = C_Tipo.Leer(Lector)
               Parametro.Valor = Parametro.Tipo.LeerValor(Lector)
               Parametros.Add(Parametro)
            Loop
            Dim Valores As IEnumerable(Of Object) = Parametros.Where(Function(P) Not P.Salida).Select(Function(P) P.Valor)
            If Procedimiento = SP_EXECUTESQL Then
               Dim Llamada = Sentencia.Match(CStr(Parametros(0).Valor))
               If Not Llamada.Success Then Throw New NotSupportedException("ServidorSQL solo admite sentencias NOMBRE @P0, ...: " & CStr(Parametros(0).Valor))
               Nombre = Llamada.Groups("nombre").Value
               Valores = Llamada.Groups("valor").Captures.Select(Function(C) Parametros.First(Function(P) String.Equals(P.Nombre, C.Value, StringComparison.OrdinalIgnoreCase)).Valor)
            ElseIf Procedimiento >= 0 Then
               Throw New NotSupportedException("ServidorSQL no admite el procedimiento de sistema " & Procedimiento)
            End If
            Dim Datos = Llamar(Nombre.Trim(), Valores)
            Respuesta.Tabla(Datos)
            Respuesta.Fin(&HFF, &H11, Datos.Rows.Count)
            Respuesta.EstadoDevuelto()
            ' Each output parameter comes from the result column of its name, without the @.
            For I As Integer = 0 To Parametros.Count - 1
               If Parametros(I).Salida Then
                  Dim Columna = Parametros(I).Nombre.TrimStart("@"c)
                  Respuesta.ValorDevuelto(I, Parametros(I), If(Datos.Rows.Count > 0 AndAlso Datos.Columns.Contains(Columna), Datos.Rows(0)(Columna), Nothing))
               End If
            Next
            Respuesta.Fin(&HFE, 0, 0)
         End If
      Catch ex As Exception
         Respuesta = New C_Respuesta
         Respuesta.Error(If(TypeOf ex Is PostgresException, DirectCast(ex, PostgresException).MessageText, ex.Message))
         Respuesta.Fin(If(Tipo = &H1, &HFD, &HFE), 2, 0)
      End Try
      Return Respuesta.Bytes()
   End Function

   ''' <summary>
   ''' Calls the PostgreSQL function of that name (lowercase, as PostgreSQL folds it) with the values
   ''' as text parameters, and gives back its rows.
   ''' </summary>
   Private Function Llamar(ByVal Nombre As String, ByVal Valores As IEnumerable(Of Object)) As DataTable
      If Not NombreValido.IsMatch(Nombre) Then Throw New ArgumentException("Nombre de procedimiento no valido: " & Nombre)
      Dim Lista = Valores.ToList()
      Using Comando = Fuente.CreateCommand("SELECT * FROM """ & Nombre.ToLowerInvariant() & """(" & String.Join(", ", Lista.Select(Function(V, I) "$" & (I + 1))) & ")")
         For Each Valor In Lista
            Comando.Parameters.Add(New NpgsqlParameter With {.NpgsqlDbType = NpgsqlDbType.Text, .Value = If(Valor Is Nothing, DBNull.Value, Convert.ToString(Valor, CultureInfo.InvariantCulture))})
         Next
         Dim Datos As New DataTable
         Using Lector = Comando.ExecuteReader()
            Datos.Load(Lector)
         End Using
         Return Datos
      End Using
   End Function

End Class
