''' <summary>
''' Checks the B_TarjetaPresentacion company class against the database behind Cadena. Tests
''' register companies with Registrar, read them back with Buscar and compare columns after inserts,
''' updates and status changes. The constructor inserts division CMP first because every company
''' here refers to it. xUnit builds the class anew for each test, so that insert repeats and its
''' failure is ignored. A "T" in a search parameter leaves that filter open.
''' </summary>
Public Class PruebasCompanias

   Private ReadOnly Compania As New B_TarjetaPresentacion.C_TBL_COMPANIAS

   Public Sub New()
      ' The division the companies carry; registering it again fails on its unique code, ignored.
      Dim Division As New C_TBL_DIVISIONES
      Division.F_SET_INSERT_TBL_DIVISIONES("CMP", "Companias", "ADMIN", Cadena)
   End Sub

   ' Registers a company of division CMP with no administrator (those fields may be '').
   Private Function Registrar(ByVal Clave As String, ByVal Descripcion As String) As String
      ' Each test passes its own clave because the database refuses a clave repeated within a
      ' division, as the last test shows. On success the new id comes back as a string; on failure
      ' the error text comes back instead.
      Return Compania.F_SET_INSERT_TBL_COMPANIAS("CMP", Clave, Descripcion, "logo.png", "fb.com/cmp", "x.com/cmp", "cmp.mx", "", "", "", "", "ADMIN", Cadena)
   End Function

   Private Function Buscar(ByVal Id As String) As DataSet
      ' Only the first filter, the company id, is set. Later searches show that position 2 is the
      ' division and position 13 the status.
      Return Compania.F_GET_TBL_COMPANIAS(Id, "T", "T", "T", "T", "T", "T", "T", "T", "T", "T", "T", "T", Cadena)
   End Function

   <Fact>
   Public Sub Registrar_DevuelveElIdDeLaCompaniaNuevaConEstatusInicial()
      Dim Fila = Buscar(Registrar("1", "Abarrotes")).Tables(0).Rows(0)
      Assert.Equal("Abarrotes", CStr(Fila("CMP_DESCRIP_COMPANIA")))
      ' The clave goes in as the text "1" and comes back numeric, hence CInt.
      Assert.Equal(1, CInt(Fila("CVE_COMPANIA")))
      Assert.Equal("", CStr(Fila("CMP_NOMBRE_ADMIN")))
      ' The insert takes no status argument, so the 1 here is set by the insert itself.
      Assert.Equal(1, CInt(Fila("CMP_STATUS")))
   End Sub

   <Fact>
   Public Sub Buscar_PorIdDevuelveUnaYConTDevuelveAmbas()
      Dim Id1 = Registrar("2", "Panaderia")
      Dim Id2 = Registrar("3", "Tortilleria")
      Dim Ds_Datos = Buscar(Id1)
      Assert.Equal("1", Codigo(Ds_Datos))
      Assert.Equal(Id1, CStr(Ds_Datos.Tables(0).Rows.Cast(Of DataRow).Single()("ID_COMPANIA")))
      ' The division-only search also returns CMP companies from other tests, so only the two new
      ' ids are counted.
      Assert.Equal(2, Compania.F_GET_TBL_COMPANIAS("T", "CMP", "T", "T", "T", "T", "T", "T", "T", "T", "T", "T", "T", Cadena).Tables(0).Select("ID_COMPANIA IN (" & Id1 & "," & Id2 & ")").Length)
   End Sub

   <Fact>
   Public Sub Actualizar_CambiaSoloLaCompaniaDeEseId()
      Dim Id1 = Registrar("4", "Ferreteria")
      Dim Id2 = Registrar("5", "Papeleria")
      ' "6" is the new clave and "3", just before Cadena, the new status; a Mensaje of "1" marks
      ' success.
      Assert.Equal("1", Mensaje(Compania.F_SET_UPDATE_TBL_COMPANIAS(Id1, "CMP", "6", "Farmacia", "logo2.png", "fb.com/f", "x.com/f", "f.mx", "Ana", "Ruiz", "Paz", "ana@f.mx", "ADMIN", "3", Cadena)))
      Dim Fila = Buscar(Id1).Tables(0).Rows(0)
      Assert.Equal("Farmacia", CStr(Fila("CMP_DESCRIP_COMPANIA")))
      Assert.Equal(6, CInt(Fila("CVE_COMPANIA")))
      Assert.Equal("ana@f.mx", CStr(Fila("CMP_CORREO_ADMIN")))
      Assert.Equal(3, CInt(Fila("CMP_STATUS")))
      ' Id2 keeps its description, which shows the update matched by id alone.
      Assert.Equal("Papeleria", CStr(Buscar(Id2).Tables(0).Rows(0)("CMP_DESCRIP_COMPANIA")))
   End Sub

   <Fact>
   Public Sub CambiarEstatus_SeVeAlBuscarPorEseEstatus()
      Dim Id = Registrar("7", "Zapateria")
      Assert.Equal("1", Mensaje(Compania.F_SET_UPDATE_STS_TBL_COMPANIAS(Id, "ADMIN", "2", Cadena)))
      Assert.Equal(Id, CStr(Compania.F_GET_TBL_COMPANIAS("T", "T", "T", "Zapateria", "T", "T", "T", "T", "T", "T", "T", "T", "2", Cadena).Tables(0).Rows.Cast(Of DataRow).Single()("ID_COMPANIA")))
   End Sub

   <Fact>
   Public Sub Registrar_DatosDelAdministradorAceptanBlancoPeroNoCeroNiMasDe30()
      ' "0" breaks the zero rule for the name, and 31 characters exceed the 30 allowed. Both
      ' messages are joined in parameter order, each ending in <br>.
      Assert.Equal("El campo: pCMP_NOMBRE_ADMIN, no acepta valor CERO (0). <br>" &
                   "El campo: pCMP_AMATERNO_ADMIN, supera la longitud permitida. Longitud Permitida: 30.<br>",
                   Compania.F_SET_INSERT_TBL_COMPANIAS("CMP", "8", "Libreria", "logo.png", "fb.com/l", "x.com/l", "l.mx", "0", New String("a"c, 31), "", "", "ADMIN", SinServidor))
   End Sub

   <Fact>
   Public Sub Registrar_LaBaseRechazaDivisionInexistenteYClaveRepetidaEnLaDivision()
      Dim Unica = CadenaDeUnaConexion("Companias")
      ' Division ZZZ was never inserted, so the database refuses the reference and the insert
      ' returns its error text instead of an id.
      Assert.Contains("foreign key", Compania.F_SET_INSERT_TBL_COMPANIAS("ZZZ", "1", "Sin division", "logo.png", "fb.com/z", "x.com/z", "z.mx", "", "", "", "", "ADMIN", Unica))
      ' A status update with "T" on the same string still returns code 1 after the failed insert.
      Assert.Equal("1", Codigo(Compania.F_SET_UPDATE_STS_TBL_COMPANIAS("T", "ADMIN", "2", Unica)))
      Registrar("9", "Jugueteria")
      ' Clave 9 already exists in CMP from the line above, so the second insert hits the unique
      ' key.
      Assert.Contains("duplicate key", Registrar("9", "Otra"))
   End Sub

End Class
