Option Strict Off
Option Explicit On

''' <summary>
''' The protective equipment of each risk of the eSocial risk map (table
''' ESO_SAU_LOT_CARGO_RISCO_EPI, written by F_LEGAIS.CR_sGeraMapaRiscosDetalhado beside
''' ESO_SAU_LOT_CARGO_RISCO). MontaSet reads the equipment of a company's environment, group and
''' risk (TotalSet True), or one equipment (CodEquipamento), in equipment order.
''' </summary>
Friend Class o77EsoSauLotCrgRsEpi
    Inherits o76DadosSet

    Public Property CodEmpresa As String = ""
    Public Property CodAmbiente As String = ""
    Public Property CodGrupoRisco As Short
    Public Property CodRisco As Short
    Public Property CodEquipamento As String = ""
    Public Property CodAgente As String = ""
    Public Property EStpEpiEpc As Short
    Public Property ESdscEpc As String = ""
    Public Property ESeficaciaEpc As String = ""
    Public Property NroCA As String = ""
    Public Property ESeficaciaEpi As String = ""
    Public Property ESReqEPIMedProtecao As Short
    Public Property ESReqEPICodFuncionamento As Short
    Public Property ESReqEPIPrazoValidade As Short
    Public Property ESReqEPIPeriodoTroca As Short
    Public Property ESReqEPIHigienizacao As Short

    Public Sub MontaSet()
        Dim mSQL As String = "SELECT * FROM ESO_SAU_LOT_CARGO_RISCO_EPI WHERE emeCodEmpresa = ? AND emeCodAmbiente = ? AND emeCodGrupoRisco = ? AND emeCodRisco = ?"
        If mTotalSet Then
            AbreSet("MontaSet", mSQL & " ORDER BY emeCodEquipamento", CodEmpresa, CodAmbiente, CInt(CodGrupoRisco), CInt(CodRisco))
        Else
            AbreSet("MontaSet", mSQL & " AND emeCodEquipamento = ?", CodEmpresa, CodAmbiente, CInt(CodGrupoRisco), CInt(CodRisco), CodEquipamento)
        End If
    End Sub

    Protected Overrides Sub sMoveDados()
        CodEquipamento = Txt("emeCodEquipamento")
        CodAgente = Txt("emeCodAgente")
        EStpEpiEpc = Num("emeEStpEpiEpc")
        ESdscEpc = Txt("emeESdscEpc")
        ESeficaciaEpc = Txt("emeESeficaciaEpc")
        NroCA = Txt("emeNroCA")
        ESeficaciaEpi = Txt("emeESeficaciaEpi")
        ESReqEPIMedProtecao = Num("emeESReqEPIMedProtecao")
        ESReqEPICodFuncionamento = Num("emeESReqEPICodFuncionamento")
        ESReqEPIPrazoValidade = Num("emeESReqEPIPrazoValidade")
        ESReqEPIPeriodoTroca = Num("emeESReqEPIPeriodoTroca")
        ESReqEPIHigienizacao = Num("emeESReqEPIHigienizacao")
    End Sub

End Class
