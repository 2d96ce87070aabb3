' Shared module state: one validation helper plus last SQL and message strings.
Imports FuncionesGenerales10

Module M_Variables

   Public FG_Validaciones As New Validaciones

   Public str_mensaje As String
   Public str_cadenaSQL As String

End Module
