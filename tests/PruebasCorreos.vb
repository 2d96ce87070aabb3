''' <summary>
''' Covers the email class and its property and vehicle detail rows. NuevoCorreo first registers a
''' holder and a card through the PruebasTitular and PruebasTarjeta helpers, then inserts an email
''' on that card and returns its id. NuevoInmueble and NuevoVehiculo attach detail rows to such an
''' email id. Each test reads back through the search methods, where "T" leaves a filter open, and
''' checks that updates and status changes reach only the targeted id. The last test shows where a
''' "T" in an id field is refused: in the class for a decimal field, and in the database for the
''' email id.
''' </summary>
Public Class PruebasCorreos

   Private ReadOnly Correos As New C_TBL_CORREOS

   Private Function NuevoCorreo(ByVal Asunto As String) As String
      ' Every call registers a holder named Remitente and a card for it; the email row then takes
      ' that card's id.
      Dim IdTarjeta = PruebasTarjeta.NuevaTarjeta(PruebasTitular.NuevoTitular("Remitente"), "TAR-C1")
      Return Correos.F_SET_INSERT_TBL_CORREOS(IdTarjeta, "4", "Luis", "MORA", "5512345678", "luis@correo.mx", Asunto, "6", "ADMIN", Cadena)
   End Function

   Private Function BuscarCorreo(ByVal Id As String, Optional ByVal Asunto As String = "T", Optional ByVal Estatus As String = "T") As DataSet
      Return Correos.F_GET_TBL_CORREOS(Id, "T", "T", "T", "T", "T", "T", Asunto, "T", Estatus, Cadena)
   End Function

   Private Function NuevoInmueble(ByVal IdCorreo As String, ByVal Entidad As String) As String
      Return Correos.F_SET_INSERT_TBL_CORREOS_INMUEBLE(IdCorreo, "2", Entidad, "ADMIN", Cadena)
   End Function

   Private Function NuevoVehiculo(ByVal IdCorreo As String, ByVal IdModelo As String) As String
      Return Correos.F_SET_INSERT_TBL_CORREOS_VEHICULO(IdCorreo, "8", IdModelo, "ADMIN", Cadena)
   End Function

   <Fact>
   Public Sub Registrar_DevuelveElIdDelCorreoNuevoConEstatusInicial()
      Dim Fila = BuscarCorreo(NuevoCorreo("Cotizar auto")).Tables(0).Rows(0)
      Assert.Equal("Cotizar auto", CStr(Fila("CR_ASUNTO")))
      Assert.Equal("5512345678", CStr(Fila("CR_TELEFONO")))
      Assert.Equal(1, CInt(Fila("CR_STATUS")))
   End Sub

   <Fact>
   Public Sub Buscar_PorIdDevuelveUnoYConTDevuelveAmbos()
      Dim Id1 = NuevoCorreo("Informes")
      Dim Id2 = NuevoCorreo("Informes")
      Assert.Equal(Id1, CStr(BuscarCorreo(Id1).Tables(0).Rows.Cast(Of DataRow).Single()("ID_CORREO")))
      ' Both emails share the subject "Informes", and emails from other tests may too, so only
      ' these two ids are counted.
      Assert.Equal(2, BuscarCorreo("T", "Informes").Tables(0).Select("ID_CORREO IN (" & Id1 & "," & Id2 & ")").Length)
   End Sub

   <Fact>
   Public Sub Actualizar_CambiaSoloElCorreoDeEseId()
      Dim Id1 = NuevoCorreo("Seguro")
      Dim Id2 = NuevoCorreo("Credito")
      ' The update needs the card id as well, so it is read back from the stored row.
      Dim IdTarjeta = CStr(BuscarCorreo(Id1).Tables(0).Rows(0)("ID_TARJETA"))
      ' "3", just before Cadena, is the new status; a Mensaje of "1" marks success.
      Assert.Equal("1", Mensaje(Correos.F_SET_UPDATE_TBL_CORREOS(Id1, IdTarjeta, "5", "Luisa", "MORA", "5511112222", "luisa@correo.mx", "Seguro de casa", "7", "ADMIN", "3", Cadena)))
      Dim Fila = BuscarCorreo(Id1).Tables(0).Rows(0)
      Assert.Equal("Seguro de casa", CStr(Fila("CR_ASUNTO")))
      Assert.Equal(3, CInt(Fila("CR_STATUS")))
      Assert.Equal("Credito", CStr(BuscarCorreo(Id2).Tables(0).Rows(0)("CR_ASUNTO")))
   End Sub

   <Fact>
   Public Sub CambiarEstatus_SeVeAlBuscarPorEseEstatus()
      Dim Id = NuevoCorreo("Baja de poliza")
      Assert.Equal("1", Mensaje(Correos.F_SET_UPDATE_STS_TBL_CORREOS(Id, "ADMIN", "2", Cadena)))
      Assert.Equal(Id, CStr(BuscarCorreo("T", "Baja de poliza", "2").Tables(0).Rows.Cast(Of DataRow).Single()("ID_CORREO")))
   End Sub

   <Fact>
   Public Sub Inmueble_RegistrarYBuscarPorIdYConT()
      Dim IdCorreo = NuevoCorreo("Casa")
      Dim Id1 = NuevoInmueble(IdCorreo, "Jalisco")
      Dim Id2 = NuevoInmueble(IdCorreo, "Sonora")
      Dim Fila = Correos.F_GET_TBL_CORREOS_INMUEBLE(Id1, "T", "T", "T", "T", Cadena).Tables(0).Rows.Cast(Of DataRow).Single()
      Assert.Equal("Jalisco", CStr(Fila("CI_ENTIDAD_FEDERATIVA")))
      ' The status column is named CI_SATUS, and a new row starts at 1.
      Assert.Equal(1, CInt(Fila("CI_SATUS")))
      ' Assert.Equal on arrays is order-sensitive, so this relies on the search listing the two
      ' rows in the order they were inserted.
      Assert.Equal({Id1, Id2}, Correos.F_GET_TBL_CORREOS_INMUEBLE("T", IdCorreo, "T", "T", "T", Cadena).Tables(0).Rows.Cast(Of DataRow).Select(Function(F) CStr(F("ID_CORREO_INMUEBLE"))).ToArray())
   End Sub

   <Fact>
   Public Sub Inmueble_ActualizarCambiaSoloEseIdYElEstatusSeVeAlBuscar()
      Dim IdCorreo = NuevoCorreo("Terreno")
      Dim Id1 = NuevoInmueble(IdCorreo, "Puebla")
      Dim Id2 = NuevoInmueble(IdCorreo, "Oaxaca")
      ' Moves Id1 to "3" and Tlaxcala with status "1", while the next line sets only Id2's status.
      Assert.Equal("1", Mensaje(Correos.F_SET_UPDATE_TBL_CORREOS_INMUEBLE(Id1, IdCorreo, "3", "Tlaxcala", "ADMIN", "1", Cadena)))
      Assert.Equal("1", Mensaje(Correos.F_SET_UPDATE_STS_TBL_CORREOS_INMUEBLE(Id2, "ADMIN", "2", Cadena)))
      Assert.Equal(Id1, CStr(Correos.F_GET_TBL_CORREOS_INMUEBLE("T", IdCorreo, "3", "Tlaxcala", "T", Cadena).Tables(0).Rows.Cast(Of DataRow).Single()("ID_CORREO_INMUEBLE")))
      ' Id2 is still found under its original entity, which shows the full update touched Id1
      ' alone.
      Assert.Equal(Id2, CStr(Correos.F_GET_TBL_CORREOS_INMUEBLE("T", IdCorreo, "T", "Oaxaca", "2", Cadena).Tables(0).Rows.Cast(Of DataRow).Single()("ID_CORREO_INMUEBLE")))
   End Sub

   <Fact>
   Public Sub Vehiculo_RegistrarYBuscarPorIdYConT()
      Dim IdCorreo = NuevoCorreo("Auto")
      Dim Id1 = NuevoVehiculo(IdCorreo, "15")
      Dim Id2 = NuevoVehiculo(IdCorreo, "16")
      Dim Fila = Correos.F_GET_TBL_CORREOS_VEHICULO(Id1, "T", "T", "T", "T", Cadena).Tables(0).Rows.Cast(Of DataRow).Single()
      Assert.Equal(15, CInt(Fila("ID_MODELO")))
      Assert.Equal(1, CInt(Fila("CA_STATUS")))
      Assert.Equal({Id1, Id2}, Correos.F_GET_TBL_CORREOS_VEHICULO("T", IdCorreo, "T", "T", "T", Cadena).Tables(0).Rows.Cast(Of DataRow).Select(Function(F) CStr(F("ID_CORREO_AUTO"))).ToArray())
   End Sub

   <Fact>
   Public Sub Vehiculo_ActualizarCambiaSoloEseIdYElEstatusSeVeAlBuscar()
      Dim IdCorreo = NuevoCorreo("Camioneta")
      Dim Id1 = NuevoVehiculo(IdCorreo, "20")
      Dim Id2 = NuevoVehiculo(IdCorreo, "21")
      Assert.Equal("1", Mensaje(Correos.F_SET_UPDATE_TBL_CORREOS_VEHICULO(Id1, IdCorreo, "9", "22", "ADMIN", "1", Cadena)))
      Assert.Equal("1", Mensaje(Correos.F_SET_UPDATE_STS_TBL_CORREOS_VEHICULO(Id2, "ADMIN", "2", Cadena)))
      Assert.Equal(Id1, CStr(Correos.F_GET_TBL_CORREOS_VEHICULO("T", IdCorreo, "9", "22", "T", Cadena).Tables(0).Rows.Cast(Of DataRow).Single()("ID_CORREO_AUTO")))
      ' Id2 keeps "8" and model 21 from its insert and carries status 2 from the status update.
      Assert.Equal(Id2, CStr(Correos.F_GET_TBL_CORREOS_VEHICULO("T", IdCorreo, "8", "21", "2", Cadena).Tables(0).Rows.Cast(Of DataRow).Single()("ID_CORREO_AUTO")))
   End Sub

   <Fact>
   Public Sub Buscar_PorElTelefonoNumericoQueRegistrarAceptaDevuelveElCorreo()
      Dim Id = NuevoCorreo("Por telefono")
      ' The phone was stored as the digits NuevoCorreo sent, so the same text finds the email in
      ' the sixth filter.
      Assert.Equal(Id, CStr(Correos.F_GET_TBL_CORREOS("T", "T", "T", "T", "T", "5512345678", "T", "Por telefono", "T", "T", Cadena).Tables(0).Rows.Cast(Of DataRow).Single()("ID_CORREO")))
   End Sub

   <Fact>
   Public Sub Registrar_TEnUnIdDecimalLoRechazaElClienteYEnUnoDeTextoLaBase()
      Dim IdCorreo = NuevoCorreo("Moto")
      ' A model id of "T" fails conversion to Decimal in the class, and the returned text names
      ' that type.
      Assert.Contains("Decimal", NuevoVehiculo(IdCorreo, "T"))
      ' An email id of "T" passes the class and fails in the database as non-numeric input.
      Assert.Contains("invalid input syntax for type numeric: ""T""", NuevoInmueble("T", "Colima"))
   End Sub

End Class
