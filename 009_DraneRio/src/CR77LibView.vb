Friend Module CR77LibView
End Module
