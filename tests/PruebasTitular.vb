''' <summary>
''' Tests the holder catalog and the holder-level contact update, which also reaches the holder's
''' cards. NuevoTitular is shared with the card tests; every holder it makes has the same data apart
''' from the name, so the tests tell holders apart by id or by name. Buscar wraps the
''' sixteen-argument search and leaves every filter open except id, name, status and payroll
''' company. Other tests check the phone rules in each method, a database error for a filter with no
''' rule, and that a failed insert does not block the next call on a string from
''' CadenaDeUnaConexion.
''' </summary>
Public Class PruebasTitular

   Private ReadOnly Titular As New C_TBL_TITULAR

   ''' <summary>
   ''' Registers a holder as a caller would; the card and mail tests use it for their keys.
   ''' </summary>
   Friend Shared Function NuevoTitular(ByVal Nombre As String) As String
      Return New C_TBL_TITULAR().F_SP_SET_INSERT_TBL_TITULAR("100", "2", "QUINCENAL", "5", "SISTEMAS", "ANALISTA", Nombre, "PEREZ", "LOPEZ", "5512345678", "titular@correo.mx", "NOM", "1", "ADMIN", Cadena)
   End Function

   Private Function Buscar(ByVal Id As String, Optional ByVal Nombre As String = "T", Optional ByVal Estatus As String = "T", Optional ByVal CompaniaNomina As String = "T") As DataSet
      ' The name is the seventh filter, the status the fourteenth and the payroll company the
      ' fifteenth; the phone filter, tenth, stays open.
      Return Titular.F_GET_TBL_TITULAR(Id, "T", "T", "T", "T", "T", Nombre, "T", "T", "T", "T", "T", "T", Estatus, CompaniaNomina, Cadena)
   End Function

   <Fact>
   Public Sub Registrar_DevuelveElIdDelTitularNuevoConEstatusInicial()
      Dim Id = NuevoTitular("Ana")
      ' Payroll company "5" matches the "5" that NuevoTitular passes as its fourth argument, so
      ' the new holder is found with that filter set.
      Dim Fila = Buscar(Id, CompaniaNomina:="5").Tables(0).Rows(0)
      Assert.Equal("Ana", CStr(Fila("TIT_NOMBRE")))
      Assert.Equal("5512345678", CStr(Fila("TIT_TELEFONO")))
      Assert.Equal(1, CInt(Fila("IP_STATUS")))
   End Sub

   <Fact>
   Public Sub Buscar_PorIdDevuelveUnoYConTDevuelveAmbos()
      Dim Id1 = NuevoTitular("Beto")
      Dim Id2 = NuevoTitular("Carla")
      Dim Ds_Datos = Buscar(Id1)
      Assert.Equal("1", Codigo(Ds_Datos))
      Assert.Equal(Id1, CStr(Ds_Datos.Tables(0).Rows.Cast(Of DataRow).Single()("ID_TITULAR")))
      ' With all filters open, the search may return holders from other tests, so only the two new
      ' ids are counted.
      Assert.Equal(2, Buscar("T").Tables(0).Select("ID_TITULAR IN (" & Id1 & "," & Id2 & ")").Length)
   End Sub

   <Fact>
   Public Sub Actualizar_CambiaSoloElTitularDeEseId()
      Dim Id1 = NuevoTitular("Diego")
      Dim Id2 = NuevoTitular("Elena")
      ' Id1 gets new data throughout and status 3; Id2 must keep its name.
      Assert.Equal("1", Mensaje(Titular.F_SET_UPDATE_TBL_TITULAR(Id1, "200", "3", "MENSUAL", "VENTAS", "GERENTE", "Daniel", "RUIZ", "SOTO", "5599887766", "daniel@correo.mx", "TRF", "1", "ADMIN", "3", Cadena)))
      Dim Fila = Buscar(Id1).Tables(0).Rows(0)
      Assert.Equal("Daniel", CStr(Fila("TIT_NOMBRE")))
      Assert.Equal("5599887766", CStr(Fila("TIT_TELEFONO")))
      Assert.Equal(3, CInt(Fila("IP_STATUS")))
      Assert.Equal("Elena", CStr(Buscar(Id2).Tables(0).Rows(0)("TIT_NOMBRE")))
   End Sub

   <Fact>
   Public Sub CambiarEstatus_SeVeAlBuscarPorEseEstatusYConTNoCambiaNinguno()
      Dim Id = NuevoTitular("Fabiola")
      Assert.Equal("1", Mensaje(Titular.F_SET_UPDATE_STS_TBL_TITULAR(Id, "ADMIN", "2", Cadena)))
      Assert.Equal(Id, CStr(Buscar("T", "Fabiola", "2").Tables(0).Rows.Cast(Of DataRow).Single()("ID_TITULAR")))
      ' "T" as the id updates no holder: the message is "0", and the holder keeps status 2.
      Assert.Equal("0", Mensaje(Titular.F_SET_UPDATE_STS_TBL_TITULAR("T", "ADMIN", "4", Cadena)))
      Assert.Equal(2, CInt(Buscar(Id).Tables(0).Rows(0)("IP_STATUS")))
   End Sub

   <Fact>
   Public Sub ActualizarContacto_CambiaTelefonoCorreoYLosMensajesDeSusTarjetas()
      Dim Id = NuevoTitular("Gabriel")
      Dim Propia = PruebasTarjeta.NuevaTarjeta(Id, "TAR-G1")
      Dim Ajena = PruebasTarjeta.NuevaTarjeta(NuevoTitular("Hilda"), "TAR-H1")
      ' Sets the phone and mail on the holder, and the SMS and mail messages on that holder's
      ' cards only; the other holder's card keeps "Hola".
      Assert.Equal("1", Mensaje(Titular.F_SP_UPDATE_TITULAR(Id, "5587654321", "gabriel@correo.mx", "Tu saldo", "Tu estado de cuenta", Cadena)))
      Dim Fila = Buscar(Id).Tables(0).Rows(0)
      Assert.Equal("5587654321", CStr(Fila("TIT_TELEFONO")))
      Assert.Equal("gabriel@correo.mx", CStr(Fila("TIT_MAIL")))
      Fila = PruebasTarjeta.BuscarTarjeta(Propia).Tables(0).Rows(0)
      Assert.Equal("Tu saldo", CStr(Fila("TAR_MENSAJE_DEFAULT_SMS")))
      Assert.Equal("Tu estado de cuenta", CStr(Fila("TAR_MENSAJE_DEFAULT_MAIL")))
      Assert.Equal("Hola", CStr(PruebasTarjeta.BuscarTarjeta(Ajena).Tables(0).Rows(0)("TAR_MENSAJE_DEFAULT_SMS")))
   End Sub

   <Fact>
   Public Sub Telefono_NumericoAlRegistrarBuscarYActualizarConLimiteDeDiezAlActualizarContacto()
      ' "55-1234" breaks the numeric phone rule in the insert, the search and the full update
      ' alike.
      Assert.Equal("El campo: pTIT_TELEFONO, solo se aceptan valores númericos. <br>", Titular.F_SP_SET_INSERT_TBL_TITULAR("100", "2", "QUINCENAL", "5", "SISTEMAS", "ANALISTA", "Ana", "PEREZ", "LOPEZ", "55-1234", "ana@correo.mx", "NOM", "1", "ADMIN", Cadena))
      Assert.Equal("El campo: pTIT_TELEFONO, solo se aceptan valores númericos. <br>", Mensaje(Titular.F_GET_TBL_TITULAR("T", "T", "T", "T", "T", "T", "T", "T", "T", "55-1234", "T", "T", "T", "T", "T", Cadena)))
      Assert.Equal("El campo: pTIT_TELEFONO, solo se aceptan valores númericos. <br>", Mensaje(Titular.F_SET_UPDATE_TBL_TITULAR("1", "200", "3", "MENSUAL", "VENTAS", "GERENTE", "Ana", "RUIZ", "SOTO", "55-1234", "ana@correo.mx", "TRF", "1", "ADMIN", "3", Cadena)))
      ' F_SP_UPDATE_TITULAR names the field p@TELEFONO and caps it at 10 characters, so 11 digits
      ' fail.
      Assert.Equal("El campo: p@TELEFONO, supera la longitud permitida. Longitud Permitida: 10.<br>", Mensaje(Titular.F_SP_UPDATE_TITULAR("1", "55123456789", "ana@correo.mx", "Hola", "Hola", Cadena)))
   End Sub

   <Fact>
   Public Sub Buscar_CompaniaDeNominaSinValidarComoTextoLaRechazaLaBase()
      NuevoTitular("Ivan")
      ' Payroll company "abc" has no numeric rule and reaches the database, which returns code "0"
      ' and its conversion error; that text must not contain "Password".
      Dim Ds_Datos = Buscar("T", CompaniaNomina:="abc")
      Assert.Equal("0", Codigo(Ds_Datos))
      Assert.Contains("invalid input syntax for type numeric: ""abc""", Mensaje(Ds_Datos))
      Assert.DoesNotContain("Password", Mensaje(Ds_Datos))
   End Sub

   <Fact>
   Public Sub Registrar_TEnElIdATransferirLaRechazaLaBaseQueDejaLaConexionLibre()
      Dim Unica = CadenaDeUnaConexion("Titular")
      ' "T" as the thirteenth argument, where NuevoTitular passes "1", makes the database reject
      ' the insert; the later status update on the same string must still return code "1".
      Assert.Contains("invalid input syntax for type numeric: ""T""", Titular.F_SP_SET_INSERT_TBL_TITULAR("100", "2", "QUINCENAL", "5", "SISTEMAS", "ANALISTA", "Julia", "PEREZ", "LOPEZ", "5512345678", "julia@correo.mx", "NOM", "T", "ADMIN", Unica))
      Assert.Equal("1", Codigo(Titular.F_SET_UPDATE_STS_TBL_TITULAR("T", "ADMIN", "2", Unica)))
   End Sub

End Class
