''' <summary>
''' xUnit tests that drive C_TBL_VIDEO_INTRO through insert, query, full update and status change,
''' then read rows back to check what was stored. Each test inserts its own videos under division
''' "VID", which the constructor registers first. In the query's filter positions the tests pass "T"
''' to leave that filter open. Results come back as datasets whose code and message the tests check
''' with Codigo and Mensaje. Two tests use SinServidor and expect only the class's own length and
''' sign messages.
''' </summary>
Public Class PruebasVideoIntro

   ''' <summary>
   ''' xUnit builds a new class instance for each test, so this object is never shared between
   ''' tests.
   ''' </summary>
   Private ReadOnly Video As New C_TBL_VIDEO_INTRO

   Public Sub New()
      ' The division the videos carry; registering it again fails on its unique code, ignored.
      Dim Division As New C_TBL_DIVISIONES
      Division.F_SET_INSERT_TBL_DIVISIONES("VID", "Videos", "ADMIN", Cadena)
   End Sub

   <Fact>
   Public Sub Registrar_DevuelveElIdDelVideoNuevoConEstatusInicial()
      ' The insert returns a String: the new id on success, or the error text, as the foreign key
      ' test shows.
      Dim Id = Video.F_SET_INSERT_TBL_VIDEO_INTRO("VID", "https://videos/uno.mp4", "ADMIN", Cadena)
      Dim Fila = Video.F_GET_TBL_VIDEO_INTRO(Id, "T", "T", "T", Cadena).Tables(0).Rows(0)
      Assert.Equal("https://videos/uno.mp4", CStr(Fila("VID_URL_VIDEO")))
      ' New rows start at status 1.
      Assert.Equal(1, CInt(Fila("VID_STATUS")))
   End Sub

   <Fact>
   Public Sub Buscar_PorIdDevuelveUnoYConTDevuelveAmbos()
      Dim Id1 = Video.F_SET_INSERT_TBL_VIDEO_INTRO("VID", "https://videos/dos.mp4", "ADMIN", Cadena)
      Dim Id2 = Video.F_SET_INSERT_TBL_VIDEO_INTRO("VID", "https://videos/tres.mp4", "ADMIN", Cadena)
      Dim Ds_Datos = Video.F_GET_TBL_VIDEO_INTRO(Id1, "T", "T", "T", Cadena)
      Assert.Equal("1", Codigo(Ds_Datos))
      Assert.Equal(Id1, CStr(Ds_Datos.Tables(0).Rows.Cast(Of DataRow).Single()("ID_VIDEO_INTRO")))
      ' Rows from other tests also carry "VID", so only these two ids are counted. For example,
      ' ids 5 and 6 give the filter "ID_VIDEO_INTRO IN (5,6)".
      Assert.Equal(2, Video.F_GET_TBL_VIDEO_INTRO("T", "VID", "T", "T", Cadena).Tables(0).Select("ID_VIDEO_INTRO IN (" & Id1 & "," & Id2 & ")").Length)
   End Sub

   <Fact>
   Public Sub Actualizar_CambiaSoloElVideoDeEseId()
      Dim Id1 = Video.F_SET_INSERT_TBL_VIDEO_INTRO("VID", "https://videos/cuatro.mp4", "ADMIN", Cadena)
      Dim Id2 = Video.F_SET_INSERT_TBL_VIDEO_INTRO("VID", "https://videos/cinco.mp4", "ADMIN", Cadena)
      ' The argument before the connection is the status, and "3" is read back below.
      Assert.Equal("1", Mensaje(Video.F_SET_UPDATE_TBL_VIDEO_INTRO(Id1, "VID", "https://videos/seis.mp4", "ADMIN", "3", Cadena)))
      Dim Fila = Video.F_GET_TBL_VIDEO_INTRO(Id1, "T", "T", "T", Cadena).Tables(0).Rows(0)
      Assert.Equal("https://videos/seis.mp4", CStr(Fila("VID_URL_VIDEO")))
      Assert.Equal(3, CInt(Fila("VID_STATUS")))
      Assert.Equal("https://videos/cinco.mp4", CStr(Video.F_GET_TBL_VIDEO_INTRO(Id2, "T", "T", "T", Cadena).Tables(0).Rows(0)("VID_URL_VIDEO")))
   End Sub

   <Fact>
   Public Sub CambiarEstatus_SeVeAlBuscarPorEseEstatus()
      Dim Id = Video.F_SET_INSERT_TBL_VIDEO_INTRO("VID", "https://videos/siete.mp4", "ADMIN", Cadena)
      Assert.Equal("1", Mensaje(Video.F_SET_UPDATE_STS_TBL_VIDEO_INTRO(Id, "ADMIN", "2", Cadena)))
      ' Only this test uses this URL, so URL plus status 2 must match exactly one row.
      Assert.Equal(Id, CStr(Video.F_GET_TBL_VIDEO_INTRO("T", "T", "https://videos/siete.mp4", "2", Cadena).Tables(0).Rows.Cast(Of DataRow).Single()("ID_VIDEO_INTRO")))
   End Sub

   <Fact>
   Public Sub CambiarEstatus_ValorQueLaColumnaRechazaVuelveConElMensajeDeLaBase()
      Dim Id = Video.F_SET_INSERT_TBL_VIDEO_INTRO("VID", "https://videos/ocho.mp4", "ADMIN", Cadena)
      ' "abc" is neither negative nor decimal, so it gets past the class's checks and reaches the
      ' database, which rejects it.
      Dim Ds_Datos = Video.F_SET_UPDATE_STS_TBL_VIDEO_INTRO(Id, "ADMIN", "abc", Cadena)
      Assert.Equal("0", Codigo(Ds_Datos))
      Assert.Contains("invalid input syntax for type numeric: ""abc""", Mensaje(Ds_Datos))
   End Sub

   <Fact>
   Public Sub Registrar_DivisionSinRegistrarLaRechazaLaBaseQueDejaLaConexionLibre()
      ' The same string is used for the next call as well. Code "1" there shows the failed insert
      ' did not keep the connection busy.
      Dim Unica = CadenaDeUnaConexion("VideoIntro")
      Assert.Contains("foreign key", Video.F_SET_INSERT_TBL_VIDEO_INTRO("ZZZ", "https://videos/sin.mp4", "ADMIN", Unica))
      Assert.Equal("1", Codigo(Video.F_SET_UPDATE_STS_TBL_VIDEO_INTRO("T", "ADMIN", "2", Unica)))
   End Sub

   <Fact>
   Public Sub Buscar_ErrorDeLaBaseVuelveSinLaCadenaDeConexion()
      Dim Ds_Datos = Video.F_GET_TBL_VIDEO_INTRO("T", "T", "T", "abc", Cadena)
      Assert.Equal("0", Codigo(Ds_Datos))
      Assert.Contains("invalid input syntax for type numeric: ""abc""", Mensaje(Ds_Datos))
      ' The error text must not carry the connection string's credentials.
      Assert.DoesNotContain("Password", Mensaje(Ds_Datos))
   End Sub

   <Fact>
   Public Sub Registrar_ClaveYLigaLargasSeRechazanConAmbosMensajes()
      ' Both length checks report in one string, each message ending in "<br>": "ABCD" exceeds 3
      ' and 301 characters exceed 300.
      Assert.Equal("El campo: pCVE_DIVISION, supera la longitud permitida. Longitud Permitida: 3.<br>" &
                   "El campo: pVID_URL_VIDEO, supera la longitud permitida. Longitud Permitida: 300.<br>",
                   Video.F_SET_INSERT_TBL_VIDEO_INTRO("ABCD", New String("x"c, 301), "ADMIN", SinServidor))
   End Sub

   <Fact>
   Public Sub Buscar_EstatusSinReglaNumericaSoloRechazaNegativoYDecimal()
      ' "-1.5" breaks both rules, so both messages come back in this order.
      Dim Ds_Datos = Video.F_GET_TBL_VIDEO_INTRO("T", "T", "T", "-1.5", SinServidor)
      Assert.Equal("0", Codigo(Ds_Datos))
      Assert.Equal("El campo: pVID_STATUS, no se aceptan valores negativos. <br>El campo: pVID_STATUS, no se aceptan valores decimales. <br>", Mensaje(Ds_Datos))
   End Sub

End Class
