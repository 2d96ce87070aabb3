''' <summary>
''' Checks the home-image class against the database behind Cadena. The constructor inserts division
''' IMH and company 1 inside it, which every image here refers to; xUnit rebuilds the class for each
''' test, so those inserts repeat and their failures are ignored. Tests insert images, read them
''' back by id, and check that updates and status changes reach only the targeted id. The later
''' tests show which bad inputs the rules stop (SinServidor) and which the database refuses.
''' </summary>
Public Class PruebasImagenesHome

   Private ReadOnly Imagen As New C_TBL_IMAGENES_HOME

   Public Sub New()
      ' The division and company the images belong to; registering them again fails, ignored.
      Dim Division As New C_TBL_DIVISIONES
      Division.F_SET_INSERT_TBL_DIVISIONES("IMH", "Inicio", "ADMIN", Cadena)
      ' The B_TarjetaPresentacion class is named in full because B_ModSeguridad has a class of the
      ' same name.
      Dim Compania As New B_TarjetaPresentacion.C_TBL_COMPANIAS
      Compania.F_SET_INSERT_TBL_COMPANIAS("IMH", "1", "Portada", "logo.png", "fb.com/p", "x.com/p", "p.mx", "", "", "", "", "ADMIN", Cadena)
   End Sub

   Private Function Buscar(ByVal Id As String) As DataSet
      Return Imagen.F_GET_TBL_IMAGENES_HOME(Id, "T", "T", "T", "T", "T", Cadena)
   End Function

   <Fact>
   Public Sub Registrar_DevuelveElIdDeLaImagenNuevaConEstatusInicial()
      ' The arguments are division, company clave, image type, URL and user; the new id goes
      ' straight into Buscar.
      Dim Fila = Buscar(Imagen.F_SET_INSERT_TBL_IMAGENES_HOME("IMH", "1", "2", "https://img/uno.png", "ADMIN", Cadena)).Tables(0).Rows(0)
      Assert.Equal("https://img/uno.png", CStr(Fila("IH_URL_IMAGEN")))
      Assert.Equal(2, CInt(Fila("IH_TIPO_IMAGEN")))
      Assert.Equal(1, CInt(Fila("IH_STATUS")))
   End Sub

   <Fact>
   Public Sub Buscar_PorIdDevuelveUnaYConTDevuelveAmbas()
      Dim Id1 = Imagen.F_SET_INSERT_TBL_IMAGENES_HOME("IMH", "1", "1", "https://img/dos.png", "ADMIN", Cadena)
      Dim Id2 = Imagen.F_SET_INSERT_TBL_IMAGENES_HOME("IMH", "1", "1", "https://img/tres.png", "ADMIN", Cadena)
      Dim Ds_Datos = Buscar(Id1)
      Assert.Equal("1", Codigo(Ds_Datos))
      Assert.Equal(Id1, CStr(Ds_Datos.Tables(0).Rows.Cast(Of DataRow).Single()("ID_IMAGENES_HOME")))
      ' Filters by division IMH and company 1, which can also match images from other tests, so
      ' only the two new ids are counted.
      Assert.Equal(2, Imagen.F_GET_TBL_IMAGENES_HOME("T", "IMH", "1", "T", "T", "T", Cadena).Tables(0).Select("ID_IMAGENES_HOME IN (" & Id1 & "," & Id2 & ")").Length)
   End Sub

   <Fact>
   Public Sub Actualizar_CambiaSoloLaImagenDeEseId()
      Dim Id1 = Imagen.F_SET_INSERT_TBL_IMAGENES_HOME("IMH", "1", "1", "https://img/cuatro.png", "ADMIN", Cadena)
      Dim Id2 = Imagen.F_SET_INSERT_TBL_IMAGENES_HOME("IMH", "1", "1", "https://img/cinco.png", "ADMIN", Cadena)
      Assert.Equal("1", Mensaje(Imagen.F_SET_UPDATE_TBL_IMAGENES_HOME(Id1, "IMH", "1", "3", "https://img/seis.png", "ADMIN", "3", Cadena)))
      Dim Fila = Buscar(Id1).Tables(0).Rows(0)
      Assert.Equal("https://img/seis.png", CStr(Fila("IH_URL_IMAGEN")))
      Assert.Equal(3, CInt(Fila("IH_TIPO_IMAGEN")))
      Assert.Equal(3, CInt(Fila("IH_STATUS")))
      Assert.Equal("https://img/cinco.png", CStr(Buscar(Id2).Tables(0).Rows(0)("IH_URL_IMAGEN")))
   End Sub

   <Fact>
   Public Sub CambiarEstatus_SeVeAlBuscarPorEseEstatus()
      Dim Id = Imagen.F_SET_INSERT_TBL_IMAGENES_HOME("IMH", "1", "1", "https://img/siete.png", "ADMIN", Cadena)
      Assert.Equal("1", Mensaje(Imagen.F_SET_UPDATE_STS_TBL_IMAGENES_HOME(Id, "ADMIN", "2", Cadena)))
      ' URL and status are the fifth and sixth filters.
      Assert.Equal(Id, CStr(Imagen.F_GET_TBL_IMAGENES_HOME("T", "T", "T", "T", "https://img/siete.png", "2", Cadena).Tables(0).Rows.Cast(Of DataRow).Single()("ID_IMAGENES_HOME")))
   End Sub

   <Fact>
   Public Sub Buscar_IdBlancoONoNumericoSeRechaza()
      ' A blank id breaks both the blank rule and the numeric rule, and both messages come back in
      ' that order.
      Dim Ds_Datos = Imagen.F_GET_TBL_IMAGENES_HOME("", "T", "T", "T", "T", "T", SinServidor)
      Assert.Equal("El campo: pID_IMAGENES_HOME, no acepta valor blanco o espacio. <br>" &
                   "El campo: pID_IMAGENES_HOME, solo se aceptan valores númericos. <br>", Mensaje(Ds_Datos))
      ' "1a" is not blank, so only the numeric message remains, with code 0.
      Ds_Datos = Imagen.F_GET_TBL_IMAGENES_HOME("1a", "T", "T", "T", "T", "T", SinServidor)
      Assert.Equal("0", Codigo(Ds_Datos))
      Assert.Equal("El campo: pID_IMAGENES_HOME, solo se aceptan valores númericos. <br>", Mensaje(Ds_Datos))
   End Sub

   <Fact>
   Public Sub Registrar_CompaniaSinRegistrarLaRechazaLaBaseQueDejaLaConexionLibre()
      Dim Unica = CadenaDeUnaConexion("ImagenesHome")
      ' Company 99 was never inserted, so the database refuses the reference and its error text
      ' comes back instead of an id.
      Assert.Contains("foreign key", Imagen.F_SET_INSERT_TBL_IMAGENES_HOME("IMH", "99", "1", "https://img/sin.png", "ADMIN", Unica))
      ' A later call on the same string still returns code 1.
      Assert.Equal("1", Codigo(Imagen.F_SET_UPDATE_STS_TBL_IMAGENES_HOME("T", "ADMIN", "2", Unica)))
   End Sub

   <Fact>
   Public Sub Actualizar_CompaniaDeTextoLaRechazaLaBase()
      Dim Id = Imagen.F_SET_INSERT_TBL_IMAGENES_HOME("IMH", "1", "1", "https://img/ocho.png", "ADMIN", Cadena)
      ' The update's rules let a non-numeric company clave through, so "abc" reaches the database
      ' and fails there.
      Dim Ds_Datos = Imagen.F_SET_UPDATE_TBL_IMAGENES_HOME(Id, "IMH", "abc", "1", "https://img/nueve.png", "ADMIN", "1", Cadena)
      Assert.Equal("0", Codigo(Ds_Datos))
      Assert.Contains("invalid input syntax for type numeric: ""abc""", Mensaje(Ds_Datos))
      ' The failed update left the row's URL as it was.
      Assert.Equal("https://img/ocho.png", CStr(Buscar(Id).Tables(0).Rows(0)("IH_URL_IMAGEN")))
   End Sub

End Class
