' Holds module-wide variables, including the single Validaciones instance the helpers call.
Imports FuncionesGenerales10

Module M_Variables

    Public str_mensaje As String
    Public str_cadenaSQL As String
    Public FG_Validaciones As Validaciones = New Validaciones

End Module
