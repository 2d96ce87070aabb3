' A caller of the two libraries: registers a catalogue, a division and an intro video of that
' division, then reads them back. The connection string comes from CADENA_CONEXION_SQL, which
' iniciar.sh sets.

Module Programa

   Sub Main()
      Dim Cadena As String = Environment.GetEnvironmentVariable("CADENA_CONEXION_SQL")

      Dim Catalogo As New C_TBL_CATALOGO
      Dim IdCatalogo As String = Catalogo.F_SET_INSERT_TBL_CATALOGO("Colores", "ADMIN", Cadena)
      Imprimir("Catalogo " & IdCatalogo, Catalogo.F_GET_TBL_CATALOGO(IdCatalogo, "T", "T", Cadena))

      Dim Division As New C_TBL_DIVISIONES
      Division.F_SET_INSERT_TBL_DIVISIONES("MEX", "Mexico", "ADMIN", Cadena)
      Imprimir("Division MEX", Division.F_GET_TBL_DIVISIONES("MEX", "T", "T", Cadena))

      Dim Video As New C_TBL_VIDEO_INTRO
      Dim IdVideo As String = Video.F_SET_INSERT_TBL_VIDEO_INTRO("MEX", "https://videos/intro.mp4", "ADMIN", Cadena)
      Imprimir("Video " & IdVideo, Video.F_GET_TBL_VIDEO_INTRO(IdVideo, "T", "T", "T", Cadena))
   End Sub

   Sub Imprimir(ByVal Titulo As String, ByVal Ds_Datos As DataSet)
      Console.WriteLine(Titulo)
      For Each Fila As DataRow In Ds_Datos.Tables(0).Rows
         Console.WriteLine("  " & String.Join(", ", Ds_Datos.Tables(0).Columns.Cast(Of DataColumn).Select(Function(C) C.ColumnName & " = " & Fila(C).ToString())))
      Next
   End Sub

End Module
