Option Strict Off
Option Explicit On

''' <summary>
''' The folder of the HomologNet files: f77HomologNet sets it to the temporary folder before it
''' shows f77SelDiretorio, which shows it and keeps the folder the user confirms.
''' </summary>
Friend Module L_Diretorio

    Friend gsDiretorio As String = ""

End Module
