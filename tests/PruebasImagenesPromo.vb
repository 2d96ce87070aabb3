''' <summary>
''' Checks the promo-image class against the database behind Cadena. The constructor inserts
''' division IMP and company 1 inside it, which every image here refers to; these inserts repeat for
''' each test and their failures are ignored. Tests insert images, read them back by id, and check
''' that updates and status changes reach only their own id. The last two tests show a type that
''' fails conversion in the class, a status that the database refuses, and a user that the rules
''' reject.
''' </summary>
Public Class PruebasImagenesPromo

   Private ReadOnly Imagen As New C_TBL_IMAGENES_PROMO

   Public Sub New()
      ' The division and company the images belong to; registering them again fails, ignored.
      Dim Division As New C_TBL_DIVISIONES
      Division.F_SET_INSERT_TBL_DIVISIONES("IMP", "Promociones", "ADMIN", Cadena)
      Dim Compania As New B_TarjetaPresentacion.C_TBL_COMPANIAS
      Compania.F_SET_INSERT_TBL_COMPANIAS("IMP", "1", "Ofertas", "logo.png", "fb.com/o", "x.com/o", "o.mx", "", "", "", "", "ADMIN", Cadena)
   End Sub

   Private Function Buscar(ByVal Id As String) As DataSet
      Return Imagen.F_GET_TBL_IMAGENES_PROMO(Id, "T", "T", "T", "T", "T", Cadena)
   End Function

   <Fact>
   Public Sub Registrar_DevuelveElIdDeLaImagenNuevaConEstatusInicial()
      ' The arguments are division, company clave, image type, URL and user; a new image starts at
      ' status 1.
      Dim Fila = Buscar(Imagen.F_SET_INSERT_TBL_IMAGENES_PROMO("IMP", "1", "2", "https://promo/uno.png", "ADMIN", Cadena)).Tables(0).Rows(0)
      Assert.Equal("https://promo/uno.png", CStr(Fila("IP_URL_IMAGEN")))
      Assert.Equal(2, CInt(Fila("IP_TIPO_IMAGEN")))
      Assert.Equal(1, CInt(Fila("IP_STATUS")))
   End Sub

   <Fact>
   Public Sub Buscar_PorIdDevuelveUnaYConTDevuelveAmbas()
      Dim Id1 = Imagen.F_SET_INSERT_TBL_IMAGENES_PROMO("IMP", "1", "1", "https://promo/dos.png", "ADMIN", Cadena)
      Dim Id2 = Imagen.F_SET_INSERT_TBL_IMAGENES_PROMO("IMP", "1", "1", "https://promo/tres.png", "ADMIN", Cadena)
      Dim Ds_Datos = Buscar(Id1)
      Assert.Equal("1", Codigo(Ds_Datos))
      Assert.Equal(Id1, CStr(Ds_Datos.Tables(0).Rows.Cast(Of DataRow).Single()("ID_IMAGENES_PROMO")))
      ' Division and company filters can match images from other tests, so only the two new ids
      ' are counted.
      Assert.Equal(2, Imagen.F_GET_TBL_IMAGENES_PROMO("T", "IMP", "1", "T", "T", "T", Cadena).Tables(0).Select("ID_IMAGENES_PROMO IN (" & Id1 & "," & Id2 & ")").Length)
   End Sub

   <Fact>
   Public Sub Actualizar_CambiaSoloLaImagenDeEseId()
      Dim Id1 = Imagen.F_SET_INSERT_TBL_IMAGENES_PROMO("IMP", "1", "1", "https://promo/cuatro.png", "ADMIN", Cadena)
      Dim Id2 = Imagen.F_SET_INSERT_TBL_IMAGENES_PROMO("IMP", "1", "1", "https://promo/cinco.png", "ADMIN", Cadena)
      ' The second-to-last argument before Cadena, "3", is the new status, and the "3" before the
      ' URL is the new type.
      Assert.Equal("1", Mensaje(Imagen.F_SET_UPDATE_TBL_IMAGENES_PROMO(Id1, "IMP", "1", "3", "https://promo/seis.png", "ADMIN", "3", Cadena)))
      Dim Fila = Buscar(Id1).Tables(0).Rows(0)
      Assert.Equal("https://promo/seis.png", CStr(Fila("IP_URL_IMAGEN")))
      Assert.Equal(3, CInt(Fila("IP_TIPO_IMAGEN")))
      Assert.Equal(3, CInt(Fila("IP_STATUS")))
      Assert.Equal("https://promo/cinco.png", CStr(Buscar(Id2).Tables(0).Rows(0)("IP_URL_IMAGEN")))
   End Sub

   <Fact>
   Public Sub CambiarEstatus_SeVeAlBuscarPorEseEstatus()
      Dim Id = Imagen.F_SET_INSERT_TBL_IMAGENES_PROMO("IMP", "1", "1", "https://promo/siete.png", "ADMIN", Cadena)
      Assert.Equal("1", Mensaje(Imagen.F_SET_UPDATE_STS_TBL_IMAGENES_PROMO(Id, "ADMIN", "2", Cadena)))
      Assert.Equal(Id, CStr(Imagen.F_GET_TBL_IMAGENES_PROMO("T", "T", "T", "T", "https://promo/siete.png", "2", Cadena).Tables(0).Rows.Cast(Of DataRow).Single()("ID_IMAGENES_PROMO")))
   End Sub

   <Fact>
   Public Sub Registrar_TipoDeTextoFallaAlConvertirseADecimalSinDarIdYDejaLaConexionLibre()
      Dim Unica = CadenaDeUnaConexion("ImagenesPromo")
      ' A type of "abc" fails conversion to Decimal before any id exists, so the response is error
      ' text and not a number.
      Dim Respuesta = Imagen.F_SET_INSERT_TBL_IMAGENES_PROMO("IMP", "1", "abc", "https://promo/ocho.png", "ADMIN", Unica)
      Assert.False(IsNumeric(Respuesta))
      Assert.Contains("Decimal", Respuesta)
      ' A later call on the same string still returns code 1.
      Assert.Equal("1", Codigo(Imagen.F_SET_UPDATE_STS_TBL_IMAGENES_PROMO("T", "ADMIN", "2", Unica)))
   End Sub

   <Fact>
   Public Sub CambiarEstatus_TLaRechazaLaBaseYAlActualizarUnUsuarioLargoLoRechazaLaValidacion()
      Dim Id = Imagen.F_SET_INSERT_TBL_IMAGENES_PROMO("IMP", "1", "1", "https://promo/nueve.png", "ADMIN", Cadena)
      ' A status of "T" passes the class and fails in the database as non-numeric input.
      Dim Ds_Datos = Imagen.F_SET_UPDATE_STS_TBL_IMAGENES_PROMO(Id, "ADMIN", "T", Cadena)
      Assert.Equal("0", Codigo(Ds_Datos))
      Assert.Contains("invalid input syntax for type numeric: ""T""", Mensaje(Ds_Datos))
      ' The update checks the user as the status update does.
      Ds_Datos = Imagen.F_SET_UPDATE_TBL_IMAGENES_PROMO(Id, "IMP", "1", "1", "https://promo/diez.png", New String("u"c, 31), "1", Cadena)
      Assert.Equal("0", Codigo(Ds_Datos))
      ' 31 characters exceed the 30 allowed for the user.
      Assert.Equal("El campo: pIP_USUARIOREGISTRO, supera la longitud permitida. Longitud Permitida: 30.<br>", Mensaje(Ds_Datos))
      ' Neither failed call changed the stored URL.
      Assert.Equal("https://promo/nueve.png", CStr(Buscar(Id).Tables(0).Rows(0)("IP_URL_IMAGEN")))
   End Sub

End Class
