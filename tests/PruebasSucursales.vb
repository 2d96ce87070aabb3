''' <summary>
''' Tests the branch catalog, whose rows belong to a division and a company both keyed "SUC". The
''' constructor registers those parents, and because xUnit builds a new instance for every test, it
''' runs before each one. Registrar and Buscar wrap the long insert and search calls: Registrar
''' fixes every field except key, description and map link, and Buscar opens every filter except the
''' id. The tests cover the insert, the full update, the status update and the link-only update,
''' plus the link length limits, which differ between search and update.
''' </summary>
Public Class PruebasSucursales

   Private ReadOnly Sucursal As New C_TBL_SUCURSALES

   Public Sub New()
      ' The division and company the branches belong to; registering them again fails, ignored.
      Dim Division As New C_TBL_DIVISIONES
      Division.F_SET_INSERT_TBL_DIVISIONES("SUC", "Sucursales", "ADMIN", Cadena)
      Dim Compania As New B_TarjetaPresentacion.C_TBL_COMPANIAS
      Compania.F_SET_INSERT_TBL_COMPANIAS("SUC", "1", "Tiendas", "logo.png", "fb.com/t", "x.com/t", "t.mx", "", "", "", "", "ADMIN", Cadena)
   End Sub

   Private Function Registrar(ByVal Clave As String, ByVal Descripcion As String, ByVal Liga As String) As String
      ' Each test passes its own branch key, so no two registrations in this class share one;
      ' "SUC" and "1" repeat the values used when registering the company.
      Return Sucursal.F_SET_INSERT_TBL_SUCURSALES("SUC", "1", Clave, Descripcion, "Juarez 10", "Centro", "Cuauhtemoc", "CDMX", "CDMX", Liga, "ADMIN", Cadena)
   End Function

   Private Function Buscar(ByVal Id As String) As DataSet
      Return Sucursal.F_GET_TBL_SUCURSALES(Id, "T", "T", "T", "T", "T", "T", "T", "T", "T", "T", "T", Cadena)
   End Function

   <Fact>
   Public Sub Registrar_SinLigaDevuelveElIdDeLaSucursalNuevaConEstatusInicial()
      ' An empty link is accepted and reads back as an empty string; CStr would fail on a database
      ' null.
      Dim Fila = Buscar(Registrar("1", "Matriz", "")).Tables(0).Rows(0)
      Assert.Equal("Matriz", CStr(Fila("SUC_DESCRIP_SUCURSAL")))
      Assert.Equal("", CStr(Fila("SUC_URL_GOOGLE_MAPS")))
      Assert.Equal(1, CInt(Fila("SUC_STATUS")))
   End Sub

   <Fact>
   Public Sub Buscar_PorIdDevuelveUnaYConTDevuelveAmbas()
      Dim Id1 = Registrar("2", "Norte", "https://maps/norte")
      Dim Id2 = Registrar("3", "Sur", "https://maps/sur")
      Dim Ds_Datos = Buscar(Id1)
      Assert.Equal("1", Codigo(Ds_Datos))
      Assert.Equal(Id1, CStr(Ds_Datos.Tables(0).Rows.Cast(Of DataRow).Single()("ID_SUCURSAL")))
      ' Division "SUC" and company "1" with every other filter open; other tests add branches
      ' under the same parents, so DataTable.Select counts only the two new ids.
      Assert.Equal(2, Sucursal.F_GET_TBL_SUCURSALES("T", "SUC", "1", "T", "T", "T", "T", "T", "T", "T", "T", "T", Cadena).Tables(0).Select("ID_SUCURSAL IN (" & Id1 & "," & Id2 & ")").Length)
   End Sub

   <Fact>
   Public Sub Actualizar_CambiaSoloLaSucursalDeEseId()
      Dim Id1 = Registrar("4", "Oriente", "https://maps/oriente")
      Dim Id2 = Registrar("5", "Poniente", "https://maps/poniente")
      ' Every field changes, including the key to 6 and the status to 3; Id2 must keep its
      ' description.
      Assert.Equal("1", Mensaje(Sucursal.F_SET_UPDATE_TBL_SUCURSALES(Id1, "SUC", "1", "6", "Aeropuerto", "Circuito 1", "Penon", "Venustiano Carranza", "CDMX", "CDMX", "https://maps/aeropuerto", "ADMIN", "3", Cadena)))
      Dim Fila = Buscar(Id1).Tables(0).Rows(0)
      Assert.Equal("Aeropuerto", CStr(Fila("SUC_DESCRIP_SUCURSAL")))
      Assert.Equal(6, CInt(Fila("CVE_SUCURSAL")))
      Assert.Equal("Penon", CStr(Fila("SUC_COLONIA")))
      Assert.Equal(3, CInt(Fila("SUC_STATUS")))
      Assert.Equal("Poniente", CStr(Buscar(Id2).Tables(0).Rows(0)("SUC_DESCRIP_SUCURSAL")))
   End Sub

   <Fact>
   Public Sub CambiarEstatus_SeVeAlBuscarPorEseEstatus()
      Dim Id = Registrar("7", "Plaza", "https://maps/plaza")
      Assert.Equal("1", Mensaje(Sucursal.F_SET_UPDATE_STS_TBL_SUCURSALES(Id, "ADMIN", "2", Cadena)))
      ' Description is the fifth filter; combined with status "2", it must find only this branch.
      Assert.Equal(Id, CStr(Sucursal.F_GET_TBL_SUCURSALES("T", "T", "T", "T", "Plaza", "T", "T", "T", "T", "T", "T", "2", Cadena).Tables(0).Rows.Cast(Of DataRow).Single()("ID_SUCURSAL")))
   End Sub

   <Fact>
   Public Sub Registrar_GuardaLos500CaracteresDeLaLiga()
      Dim Liga = "https://maps/" & New String("r"c, 487)
      Assert.Equal(Liga, CStr(Buscar(Registrar("10", "Periferico", Liga)).Tables(0).Rows(0)("SUC_URL_GOOGLE_MAPS")))
   End Sub

   <Fact>
   Public Sub ActualizarLiga_CambiaSoloLaLigaYGuardaLos500Caracteres()
      Dim Id = Registrar("8", "Centro", "https://maps/viejo")
      Dim Liga = "https://maps/" & New String("x"c, 487)
      ' Key "9" and status "2" are passed, yet afterwards the key is still 8 and the status still
      ' 1: among the checked columns, only the link changes.
      Assert.Equal("1", Mensaje(Sucursal.F_SET_UPDATE_TBL_SUCURSALES_URLGOOGLE(Id, "SUC", "1", "9", Liga, "ADMIN", "2", Cadena)))
      Dim Fila = Buscar(Id).Tables(0).Rows(0)
      Assert.Equal(Liga, CStr(Fila("SUC_URL_GOOGLE_MAPS")))
      Assert.Equal("Centro", CStr(Fila("SUC_DESCRIP_SUCURSAL")))
      Assert.Equal(8, CInt(Fila("CVE_SUCURSAL")))
      Assert.Equal(1, CInt(Fila("SUC_STATUS")))
   End Sub

   <Fact>
   Public Sub Liga_LaBusquedaAdmite300CaracteresYElCambioDeLiga500()
      ' A 301-character link used as a search filter breaks the 300 limit, while the link update
      ' allows up to 500 and rejects 501.
      Dim Ds_Datos = Sucursal.F_GET_TBL_SUCURSALES("T", "T", "T", "T", "T", "T", "T", "T", "T", "T", New String("x"c, 301), "T", SinServidor)
      Assert.Equal("El campo: pSUC_URL_GOOGLE_MAPS, supera la longitud permitida. Longitud Permitida: 300.<br>", Mensaje(Ds_Datos))
      Ds_Datos = Sucursal.F_SET_UPDATE_TBL_SUCURSALES_URLGOOGLE("1", "SUC", "1", "1", New String("x"c, 501), "ADMIN", "1", SinServidor)
      Assert.Equal("0", Codigo(Ds_Datos))
      Assert.Equal("El campo: pSUC_URL_GOOGLE_MAPS, supera la longitud permitida. Longitud Permitida: 500.<br>", Mensaje(Ds_Datos))
   End Sub

End Class
