Option Strict Off
Option Explicit On

''' <summary>
''' Positions of a company (table CES_CARGO) with their eSocial data (S-1030 positions, S-1035 public
''' careers). MontaSetESocial reads all of the company's positions (TotalSet True) or one
''' (CodCargo), ordered by code: as numbers when CargoNumerico is 1, as text otherwise. Habilitado 1
''' keeps the positions in use; SomenteCargoPublico keeps the public positions (ESCargoPublico 1).
''' </summary>
Friend Class o76CadCargos
    Inherits o76DadosSet

    Public Property CodEmpresa As String = ""
    Public Property CodCargo As String = ""
    Public Property Habilitado As Short = 9
    Public Property CargoNumerico As Short
    Public Property SomenteCargoPublico As Boolean
    Public Property OrdemSet As Short
    Public Property Denominacao As String = ""
    Public Property CodCBO As String = ""
    Public Property ESacumCargo As Short
    Public Property EScontagemEsp As Short
    Public Property ESdedicExcl As String = ""
    Public Property ESnrLei As String = ""
    Public Property ESdtLei As String = ""
    Public Property ESsitCargo As Short

    Public Sub MontaSetESocial()
        Dim mSQL As String = "SELECT * FROM CES_CARGO WHERE CodEmpresa = ?"
        If Habilitado = 1 Then mSQL = mSQL & " AND (Habilitado = 0 OR Habilitado IS NULL)"
        If SomenteCargoPublico Then mSQL = mSQL & " AND ESCargoPublico = 1"
        If Not mTotalSet Then mSQL = mSQL & " AND CodCargo = ?"
        If CargoNumerico = 1 Then
            mSQL = mSQL & " ORDER BY CAST(CodCargo AS INTEGER)"
        Else
            mSQL = mSQL & " ORDER BY CodCargo"
        End If
        If mTotalSet Then
            AbreSet("MontaSetESocial", mSQL, CodEmpresa)
        Else
            AbreSet("MontaSetESocial", mSQL, CodEmpresa, CodCargo)
        End If
    End Sub

    Protected Overrides Sub sMoveDados()
        CodCargo = Txt("CodCargo")
        Denominacao = Txt("Denominacao")
        CodCBO = Txt("CodCBO")
        ESacumCargo = Num("ESacumCargo")
        EScontagemEsp = Num("EScontagemEsp")
        ESdedicExcl = Txt("ESdedicExcl")
        ESnrLei = Txt("ESnrLei")
        ESdtLei = Dat("ESdtLei")
        ESsitCargo = Num("ESsitCargo")
    End Sub

End Class
