''' <summary>
''' Covers the links between options and users. NuevaOpcion and NuevoUsuario register the two
''' parents, F_SET_INSERT_TBL_OPCIONES_USUARIOS joins them, and each test reads the link back by id,
''' option, user or status. F_SP_GET_TBL_OPCIONES_USUARIOS_JOIN returns a user's links together with
''' each option's description and route. Several tests check which input the class validates itself
''' and which input reaches the database, whose error text then comes back in the result. Two calls
''' run on a string from CadenaDeUnaConexion to check that a failed call does not block the next
''' one.
''' </summary>
Public Class PruebasOpcionesUsuarios

   Private ReadOnly Permiso As New C_TBL_OPCIONES_USUARIOS

   ''' <summary>
   ''' A new option, with its module and type, registered as a caller would.
   ''' </summary>
   Private Function NuevaOpcion(ByVal Descripcion As String) As String
      Dim IdTipo = New C_TBL_TIPOMODULOS().F_SET_INSERT_TBL_TIPOMODULOS("Seguridad", "ADMIN", Cadena)
      Dim IdModulo = New C_TBL_MODULO().F_SET_INSERT_TBL_MODULO("1", "Usuarios", "/usuarios", IdTipo, "ADMIN", Cadena)
      ' Each call builds a new type and module, so every option sits under its own module; the
      ' route is "/usuarios/" plus the description, which the join test checks later.
      Return New C_TBL_OPCIONES().F_SET_INSERT_TBL_OPCIONES(IdModulo, Descripcion, "/usuarios/" & Descripcion, "ADMIN", Cadena)
   End Function

   ''' <summary>
   ''' A new user, registered as a caller would.
   ''' </summary>
   Private Function NuevoUsuario() As String
      ' All users share the login "operador", so the tests tell them apart only by the returned
      ' id.
      Return New C_TBL_SEGURIDAD().F_SET_INSERT_TBL_SEGURIDAD("operador", "Oscar", "Ramos", "Luna", "ADMIN", Cadena)
   End Function

   <Fact>
   Public Sub Registrar_DevuelveElIdDelPermisoNuevoConEstatusInicial()
      Dim IdOpcion = NuevaOpcion("alta")
      Dim IdUsuario = NuevoUsuario()
      Dim Id = Permiso.F_SET_INSERT_TBL_OPCIONES_USUARIOS(IdOpcion, IdUsuario, "ADMIN", Cadena)
      Dim Fila = Permiso.F_GET_TBL_OPCIONES_USUARIOS(Id, "T", "T", "T", Cadena).Tables(0).Rows(0)
      Assert.Equal(IdOpcion, CStr(Fila("ID_OPCION")))
      Assert.Equal(IdUsuario, CStr(Fila("ID_NUMUSR")))
      Assert.Equal(1, CInt(Fila("OPCU_STATUS")))
   End Sub

   <Fact>
   Public Sub Buscar_PorIdDevuelveUnoYPorUsuarioConTDevuelveAmbos()
      Dim IdOpcion1 = NuevaOpcion("consulta")
      Dim IdOpcion2 = NuevaOpcion("reporte")
      Dim IdUsuario = NuevoUsuario()
      Dim Id1 = Permiso.F_SET_INSERT_TBL_OPCIONES_USUARIOS(IdOpcion1, IdUsuario, "ADMIN", Cadena)
      Dim Id2 = Permiso.F_SET_INSERT_TBL_OPCIONES_USUARIOS(IdOpcion2, IdUsuario, "ADMIN", Cadena)
      Dim Ds_Datos = Permiso.F_GET_TBL_OPCIONES_USUARIOS(Id1, "T", "T", "T", Cadena)
      Assert.Equal("1", Codigo(Ds_Datos))
      Assert.Equal(Id1, CStr(Ds_Datos.Tables(0).Rows.Cast(Of DataRow).Single()("ID_OPCIONES_USUARIOS")))
      ' The user is the third filter; with option and status left open, the result holds both
      ' links in insertion order.
      Dim Filas = Permiso.F_GET_TBL_OPCIONES_USUARIOS("T", "T", IdUsuario, "T", Cadena).Tables(0).Rows.Cast(Of DataRow)
      Assert.Equal({Id1, Id2}, Filas.Select(Function(Fila) CStr(Fila("ID_OPCIONES_USUARIOS"))))
      ' Narrowing by option as well as by user leaves only the second link.
      Assert.Equal(Id2, CStr(Permiso.F_GET_TBL_OPCIONES_USUARIOS("T", IdOpcion2, IdUsuario, "T", Cadena).Tables(0).Rows.Cast(Of DataRow).Single()("ID_OPCIONES_USUARIOS")))
   End Sub

   <Fact>
   Public Sub Buscar_FiltraPorElEstatusQueRecibe()
      Dim IdUsuario = NuevoUsuario()
      Dim IdActivo = Permiso.F_SET_INSERT_TBL_OPCIONES_USUARIOS(NuevaOpcion("editar"), IdUsuario, "ADMIN", Cadena)
      Dim IdSuspendido = Permiso.F_SET_INSERT_TBL_OPCIONES_USUARIOS(NuevaOpcion("borrar"), IdUsuario, "ADMIN", Cadena)
      ' Status "2" on one link splits the user's links: status "1" must find only the untouched
      ' link, and status "2" only the changed one.
      Assert.Equal("1", Mensaje(Permiso.F_SET_UPDATE_STS_TBL_OPCIONES_USUARIOS(IdSuspendido, "ADMIN", "2", Cadena)))
      Assert.Equal(IdActivo, CStr(Permiso.F_GET_TBL_OPCIONES_USUARIOS("T", "T", IdUsuario, "1", Cadena).Tables(0).Rows.Cast(Of DataRow).Single()("ID_OPCIONES_USUARIOS")))
      Assert.Equal(IdSuspendido, CStr(Permiso.F_GET_TBL_OPCIONES_USUARIOS("T", "T", IdUsuario, "2", Cadena).Tables(0).Rows.Cast(Of DataRow).Single()("ID_OPCIONES_USUARIOS")))
   End Sub

   <Fact>
   Public Sub Actualizar_CambiaSoloElPermisoDeEseId()
      Dim IdOpcion = NuevaOpcion("imprimir")
      Dim IdOtraOpcion = NuevaOpcion("exportar")
      Dim IdUsuario = NuevoUsuario()
      Dim Id1 = Permiso.F_SET_INSERT_TBL_OPCIONES_USUARIOS(IdOpcion, IdUsuario, "ADMIN", Cadena)
      ' The same option and user a second time still return a new id, so duplicate links are
      ' accepted, and Id2 serves as the untouched control.
      Dim Id2 = Permiso.F_SET_INSERT_TBL_OPCIONES_USUARIOS(IdOpcion, IdUsuario, "ADMIN", Cadena)
      ' Moves Id1 to another option with status 3; Id2 must keep the original option and its
      ' initial status 1.
      Assert.Equal("1", Mensaje(Permiso.F_SET_UPDATE_TBL_OPCIONES_USUARIOS(Id1, IdOtraOpcion, IdUsuario, "ADMIN", "3", Cadena)))
      Dim Fila = Permiso.F_GET_TBL_OPCIONES_USUARIOS(Id1, "T", "T", "T", Cadena).Tables(0).Rows(0)
      Assert.Equal(IdOtraOpcion, CStr(Fila("ID_OPCION")))
      Assert.Equal(3, CInt(Fila("OPCU_STATUS")))
      Fila = Permiso.F_GET_TBL_OPCIONES_USUARIOS(Id2, "T", "T", "T", Cadena).Tables(0).Rows(0)
      Assert.Equal(IdOpcion, CStr(Fila("ID_OPCION")))
      Assert.Equal(1, CInt(Fila("OPCU_STATUS")))
   End Sub

   <Fact>
   Public Sub CambiarEstatus_SeVeAlBuscarPorEseEstatus()
      Dim IdOpcion = NuevaOpcion("cerrar")
      Dim Id = Permiso.F_SET_INSERT_TBL_OPCIONES_USUARIOS(IdOpcion, NuevoUsuario(), "ADMIN", Cadena)
      Assert.Equal("1", Mensaje(Permiso.F_SET_UPDATE_STS_TBL_OPCIONES_USUARIOS(Id, "ADMIN", "4", Cadena)))
      ' Status "4" is accepted and found again through the option filter in the second position.
      Assert.Equal(Id, CStr(Permiso.F_GET_TBL_OPCIONES_USUARIOS("T", IdOpcion, "T", "4", Cadena).Tables(0).Rows.Cast(Of DataRow).Single()("ID_OPCIONES_USUARIOS")))
   End Sub

   <Fact>
   Public Sub OpcionesDelUsuario_DevuelveLasSuyasConDescripcionYRutaYNoLasDeOtro()
      Dim IdUsuario = NuevoUsuario()
      Dim IdOtroUsuario = NuevoUsuario()
      Dim IdOpcion1 = NuevaOpcion("clientes")
      Dim IdOpcion2 = NuevaOpcion("proveedores")
      Permiso.F_SET_INSERT_TBL_OPCIONES_USUARIOS(IdOpcion1, IdUsuario, "ADMIN", Cadena)
      Permiso.F_SET_INSERT_TBL_OPCIONES_USUARIOS(IdOpcion2, IdUsuario, "ADMIN", Cadena)
      ' A link for another user on another option, which the join for IdUsuario must leave out.
      Permiso.F_SET_INSERT_TBL_OPCIONES_USUARIOS(NuevaOpcion("bancos"), IdOtroUsuario, "ADMIN", Cadena)
      Dim Filas = Permiso.F_SP_GET_TBL_OPCIONES_USUARIOS_JOIN(IdUsuario, "T", "T", Cadena).Tables(0).Rows.Cast(Of DataRow).ToList()
      Assert.Equal({IdOpcion1, IdOpcion2}, Filas.Select(Function(Fila) CStr(Fila("ID_OPCION"))))
      ' The second row carries the description and route joined in from its option: "proveedores"
      ' and "/usuarios/" plus that description.
      Assert.Equal({"proveedores", "/usuarios/proveedores"}, {CStr(Filas(1)("OPC_DESCRIPCION")), CStr(Filas(1)("OPC_RUTA"))})
      ' The join also filters by option and by status, here the initial status 1.
      Assert.Equal(IdOpcion2, CStr(Permiso.F_SP_GET_TBL_OPCIONES_USUARIOS_JOIN(IdUsuario, IdOpcion2, "1", Cadena).Tables(0).Rows.Cast(Of DataRow).Single()("ID_OPCION")))
   End Sub

   <Fact>
   Public Sub Registrar_UsuarioSinRegistrarLoRechazaLaBaseQueDejaLaConexionLibre()
      Dim Unica = CadenaDeUnaConexion("OpcionesUsuarios")
      ' The user id 999999 is used as one that is not registered; the database's foreign key error
      ' comes back as the insert's string result instead of an id.
      Assert.Contains("foreign key", Permiso.F_SET_INSERT_TBL_OPCIONES_USUARIOS(NuevaOpcion("huerfana"), "999999", "ADMIN", Unica))
      ' A second call on the same connection string, with "T" as id, must still return code "1",
      ' so the failed insert left the string usable.
      Assert.Equal("1", Codigo(Permiso.F_SET_UPDATE_STS_TBL_OPCIONES_USUARIOS("T", "ADMIN", "2", Unica)))
   End Sub

   <Fact>
   Public Sub Validar_ElEstatusQueAhoraSeEnviaRechazaCeroYDecimales()
      ' Status "0" breaks the zero rule and the call returns code "0" with that message; "1.5"
      ' breaks the decimal rule.
      Dim Ds_Datos = Permiso.F_GET_TBL_OPCIONES_USUARIOS("T", "T", "T", "0", SinServidor)
      Assert.Equal("0", Codigo(Ds_Datos))
      Assert.Equal("El campo: pOPCU_STATUS, no acepta valor CERO (0). <br>", Mensaje(Ds_Datos))
      Assert.Equal("El campo: pOPCU_STATUS, no se aceptan valores decimales. <br>", Mensaje(Permiso.F_GET_TBL_OPCIONES_USUARIOS("T", "T", "T", "1.5", SinServidor)))
   End Sub

   <Fact>
   Public Sub OpcionesDelUsuario_SinValidadorUnIdVacioLlegaALaBaseYVuelveSuError()
      Permiso.F_SET_INSERT_TBL_OPCIONES_USUARIOS(NuevaOpcion("cobros"), NuevoUsuario(), "ADMIN", Cadena)
      ' The join applies no field rules, so an empty user id goes to the database, which cannot
      ' read it as numeric; code "0" and the database's error text come back.
      Dim Ds_Datos = Permiso.F_SP_GET_TBL_OPCIONES_USUARIOS_JOIN("", "T", "T", Cadena)
      Assert.Equal("0", Codigo(Ds_Datos))
      Assert.Contains("invalid input syntax for type numeric", Mensaje(Ds_Datos))
   End Sub

End Class
