Friend Module CR77Lib_Definicoes
End Module
