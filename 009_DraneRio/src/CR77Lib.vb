Friend Module CR77Lib
End Module
