' Nivel de conexión que Asigna_modCnx guarda en modCnx.
Public Enum eNumNivelConexion
    enLocal = 0
    enRed = 1
    enInternet = 2
End Enum
