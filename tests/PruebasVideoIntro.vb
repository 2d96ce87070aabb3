Public Class PruebasVideoIntro

   <Fact>
   Public Sub VideoIntro_RegistraBuscaActualizaYCambiaEstatus()
      Dim Video As New C_TBL_VIDEO_INTRO
      Dim Id1 = Video.F_SET_INSERT_TBL_VIDEO_INTRO("VID", "https://videos/uno.mp4", "ADMIN", Cadena)
      Dim Id2 = Video.F_SET_INSERT_TBL_VIDEO_INTRO("VID", "https://videos/dos.mp4", "ADMIN", Cadena)
      Assert.True(IsNumeric(Id1), Id1)
      Dim Ds_Datos = Video.F_GET_TBL_VIDEO_INTRO(Id1, "T", "T", "T", Cadena)
      Assert.Equal("1", Codigo(Ds_Datos))
      Assert.Equal("https://videos/uno.mp4", CStr(Ds_Datos.Tables(0).Rows(0)("VID_URL_VIDEO")))
      Assert.Equal(2, Video.F_GET_TBL_VIDEO_INTRO("T", "VID", "T", "T", Cadena).Tables(0).Select("ID_VIDEO_INTRO IN (" & Id1 & "," & Id2 & ")").Length)
      Assert.Equal("1", Mensaje(Video.F_SET_UPDATE_TBL_VIDEO_INTRO(Id2, "VID", "https://videos/tres.mp4", "ADMIN", "1", Cadena)))
      Assert.Equal("https://videos/tres.mp4", CStr(Video.F_GET_TBL_VIDEO_INTRO(Id2, "T", "T", "T", Cadena).Tables(0).Rows(0)("VID_URL_VIDEO")))
      Assert.Equal("1", Mensaje(Video.F_SET_UPDATE_STS_TBL_VIDEO_INTRO(Id2, "ADMIN", "2", Cadena)))
      Assert.Equal(Id2, CStr(Video.F_GET_TBL_VIDEO_INTRO("T", "T", "T", "2", Cadena).Tables(0).Rows(0)("ID_VIDEO_INTRO")))
   End Sub

   <Fact>
   Public Sub VideoIntro_EstatusQueLaColumnaRechazaVuelveConElMensajeDeLaBase()
      Dim Video As New C_TBL_VIDEO_INTRO
      Dim Id = Video.F_SET_INSERT_TBL_VIDEO_INTRO("VID", "https://videos/cuatro.mp4", "ADMIN", Cadena)
      Dim Ds_Datos = Video.F_SET_UPDATE_STS_TBL_VIDEO_INTRO(Id, "ADMIN", "abc", Cadena)
      Assert.Equal("0", Codigo(Ds_Datos))
      Assert.Contains("invalid input syntax for type numeric: ""abc""", Mensaje(Ds_Datos))
   End Sub

End Class
