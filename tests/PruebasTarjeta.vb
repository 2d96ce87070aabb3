''' <summary>
''' Tests the card catalog; each card belongs to a holder made by PruebasTitular.NuevoTitular.
''' NuevaTarjeta and BuscarTarjeta are shared, so the holder tests can make and read cards too.
''' Every card made this way has branch "S01", assignment date 20240115 and leave date 0. The tests
''' cover the insert, full update, status update, QR update, the update of one named column, and
''' F_SP_GET_DATOS_TARJETA, which returns a card joined with its holder. The last tests show which
''' rules the class applies itself and which inputs reach the database and return its error.
''' </summary>
Public Class PruebasTarjeta

   Private ReadOnly Tarjeta As New C_TBL_TARJETA

   ''' <summary>
   ''' Registers a card of that holder as a caller would; the holder and mail tests use it too.
   ''' </summary>
   Friend Shared Function NuevaTarjeta(ByVal IdTitular As String, ByVal CodigoTarjeta As String) As String
      Return New C_TBL_TARJETA().F_SET_INSERT_TBL_TARJETA(IdTitular, "S01", "tarjeta@correo.mx", CodigoTarjeta, "Hola", "Hola por correo", "20240115", "0", "ADMIN", Cadena)
   End Function

   Friend Shared Function BuscarTarjeta(ByVal Id As String, Optional ByVal IdTitular As String = "T", Optional ByVal Estatus As String = "T") As DataSet
      ' The id is the first filter, the holder the second and the status the ninth; the rest stay
      ' open.
      Return New C_TBL_TARJETA().F_GET_TBL_TARJETA(Id, IdTitular, "T", "T", "T", "T", "T", "T", Estatus, Cadena)
   End Function

   <Fact>
   Public Sub Registrar_DevuelveElIdDeLaTarjetaNuevaConEstatusInicial()
      Dim Id = NuevaTarjeta(PruebasTitular.NuevoTitular("Julia"), "TAR-J1")
      Dim Fila = BuscarTarjeta(Id).Tables(0).Rows(0)
      Assert.Equal("TAR-J1", CStr(Fila("TAR_CODIGO_TARJETA")))
      Assert.Equal("S01", CStr(Fila("ID_SUCURSAL")))
      ' The leave date, passed as "0", is stored as the number 0.
      Assert.Equal(0, CInt(Fila("TAR_FECHA_BAJA")))
      Assert.Equal(1, CInt(Fila("IP_STATUS")))
   End Sub

   <Fact>
   Public Sub Buscar_PorIdDevuelveUnaYConTLasDelTitular()
      Dim IdTitular = PruebasTitular.NuevoTitular("Karla")
      Dim Id1 = NuevaTarjeta(IdTitular, "TAR-K1")
      Dim Id2 = NuevaTarjeta(IdTitular, "TAR-K2")
      Dim Ds_Datos = BuscarTarjeta(Id1)
      Assert.Equal("1", Codigo(Ds_Datos))
      Assert.Equal(Id1, CStr(Ds_Datos.Tables(0).Rows.Cast(Of DataRow).Single()("ID_TARJETA")))
      ' A fresh holder owns only these two cards, so filtering by holder yields them in insertion
      ' order.
      Assert.Equal({Id1, Id2}, BuscarTarjeta("T", IdTitular).Tables(0).Rows.Cast(Of DataRow).Select(Function(F) CStr(F("ID_TARJETA"))).ToArray())
   End Sub

   <Fact>
   Public Sub Actualizar_CambiaSoloLaTarjetaDeEseId()
      Dim IdTitular = PruebasTitular.NuevoTitular("Lorena")
      Dim Id1 = NuevaTarjeta(IdTitular, "TAR-L1")
      Dim Id2 = NuevaTarjeta(IdTitular, "TAR-L2")
      ' Changes the branch, mail, code, both messages, both dates and the status (to 3) for Id1;
      ' Id2 must keep its code.
      Assert.Equal("1", Mensaje(Tarjeta.F_SET_UPDATE_TBL_TARJETA(Id1, IdTitular, "S02", "lorena@correo.mx", "TAR-L9", "Sms", "Correo", "20240201", "20251231", "ADMIN", "3", Cadena)))
      Dim Fila = BuscarTarjeta(Id1).Tables(0).Rows(0)
      Assert.Equal("TAR-L9", CStr(Fila("TAR_CODIGO_TARJETA")))
      Assert.Equal(20251231, CInt(Fila("TAR_FECHA_BAJA")))
      Assert.Equal(3, CInt(Fila("IP_STATUS")))
      Assert.Equal("TAR-L2", CStr(BuscarTarjeta(Id2).Tables(0).Rows(0)("TAR_CODIGO_TARJETA")))
   End Sub

   <Fact>
   Public Sub CambiarEstatus_SeVeAlBuscarPorEseEstatus()
      Dim IdTitular = PruebasTitular.NuevoTitular("Mario")
      Dim Id = NuevaTarjeta(IdTitular, "TAR-M1")
      Assert.Equal("1", Mensaje(Tarjeta.F_SET_UPDATE_STS_TBL_TARJETA(Id, "ADMIN", "2", Cadena)))
      ' Holder and status "2" together must find only this card.
      Assert.Equal(Id, CStr(BuscarTarjeta("T", IdTitular, "2").Tables(0).Rows.Cast(Of DataRow).Single()("ID_TARJETA")))
   End Sub

   <Fact>
   Public Sub ActualizarQR_GuardaElCodigoQRDeLaTarjeta()
      Dim Id = NuevaTarjeta(PruebasTitular.NuevoTitular("Nora"), "TAR-N1")
      Assert.Equal("1", Mensaje(Tarjeta.F_SET_UPDATE_TBL_TARJETA_QR(Id, "TAR-N1", "QR-N1-ABC", "ADMIN", Cadena)))
      Assert.Equal("QR-N1-ABC", CStr(BuscarTarjeta(Id).Tables(0).Rows(0)("TAR_CODIGO_QR")))
   End Sub

   <Fact>
   Public Sub DatosTarjeta_DevuelveLaTarjetaConLosDatosDeSuTitular()
      Dim IdTitular = PruebasTitular.NuevoTitular("Oscar")
      Dim Id1 = NuevaTarjeta(IdTitular, "TAR-O1")
      NuevaTarjeta(IdTitular, "TAR-O2")
      ' Holder plus card id yields one row that carries the holder's name; with "T" for the card,
      ' it yields both of the holder's cards.
      Dim Fila = Tarjeta.F_SP_GET_DATOS_TARJETA(IdTitular, Id1, Cadena).Tables(0).Rows.Cast(Of DataRow).Single()
      Assert.Equal("TAR-O1", CStr(Fila("TAR_CODIGO_TARJETA")))
      Assert.Equal("Oscar", CStr(Fila("TIT_NOMBRE")))
      Assert.Equal(2, Tarjeta.F_SP_GET_DATOS_TARJETA(IdTitular, "T", Cadena).Tables(0).Rows.Count)
   End Sub

   <Fact>
   Public Sub ActualizarCampo_CambiaLaColumnaNombradaYUnNombreDesconocidoNada()
      Dim Id = NuevaTarjeta(PruebasTitular.NuevoTitular("Pablo"), "TAR-P1")
      ' The column names TAR_MAIL and TAR_FECHA_BAJA are applied with message "1"; a name that is
      ' not a plain column gives "0" and changes nothing, as the reread mail and date show.
      Assert.Equal("1", Mensaje(Tarjeta.F_SET_UPDATE_Campos_TBL_TARJETA(Id, "TAR_MAIL", "pablo@correo.mx", "ADMIN", Cadena)))
      Assert.Equal("1", Mensaje(Tarjeta.F_SET_UPDATE_Campos_TBL_TARJETA(Id, "TAR_FECHA_BAJA", "20261231", "ADMIN", Cadena)))
      Assert.Equal("0", Mensaje(Tarjeta.F_SET_UPDATE_Campos_TBL_TARJETA(Id, "TAR_MAIL = 'x' --", "otro@correo.mx", "ADMIN", Cadena)))
      Dim Fila = BuscarTarjeta(Id).Tables(0).Rows(0)
      Assert.Equal("pablo@correo.mx", CStr(Fila("TAR_MAIL")))
      Assert.Equal(20261231, CInt(Fila("TAR_FECHA_BAJA")))
   End Sub

   <Fact>
   Public Sub Registrar_JuntaSucursalLargaYAsignacionCeroPeroAceptaBajaCero()
      ' Two broken rules are joined in field order: "S001" has 4 characters against a branch limit
      ' of 3, and an assignment date of "0" breaks the zero rule, while a leave date of "0" raises
      ' no message.
      Assert.Equal("El campo: pID_SUCURSAL, supera la longitud permitida. Longitud Permitida: 3.<br>El campo: pTAR_FECHA_ASIGNACION, no acepta valor CERO (0). <br>", Tarjeta.F_SET_INSERT_TBL_TARJETA("1", "S001", "a@correo.mx", "TAR-1", "Hola", "Hola", "0", "0", "ADMIN", Cadena))
   End Sub

   <Fact>
   Public Sub ActualizarQR_RechazaUnQRNumerico()
      ' A QR made only of digits breaks the text rule.
      Assert.Equal("El campo: pTAR_CODIGO_QR, solo se aceptan valores texto. <br>", Mensaje(Tarjeta.F_SET_UPDATE_TBL_TARJETA_QR("1", "TAR-1", "12345", "ADMIN", Cadena)))
   End Sub

   <Fact>
   Public Sub CamposSinReglaNumerica_ComoTextoLosRechazaLaBase()
      Dim IdTitular = PruebasTitular.NuevoTitular("Quique")
      Dim Id = NuevaTarjeta(IdTitular, "TAR-Q1")
      ' The leave date in the update and the card id in F_SP_GET_DATOS_TARJETA have no numeric
      ' rule, so "abc" reaches the database; each call returns code "0" with the conversion error.
      For Each Ds_Datos In {Tarjeta.F_SET_UPDATE_TBL_TARJETA(Id, IdTitular, "S01", "q@correo.mx", "TAR-Q1", "Hola", "Hola", "20240115", "abc", "ADMIN", "1", Cadena),
                            Tarjeta.F_SP_GET_DATOS_TARJETA(IdTitular, "abc", Cadena)}
         Assert.Equal("0", Codigo(Ds_Datos))
         Assert.Contains("invalid input syntax for type numeric: ""abc""", Mensaje(Ds_Datos))
      Next
   End Sub

End Class
