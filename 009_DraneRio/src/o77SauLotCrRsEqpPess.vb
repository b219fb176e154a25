Option Strict Off
Option Explicit On

''' <summary>
''' The protective equipment programmed for one person against one risk of the risk map (table
''' SAU_LOT_CARGO_RISCO_EQUIP_PESS, keyed like SAU_LOT_CARGO_RISCO_EQUIP plus the person), with the
''' equipment's name from the register (EQUIPAMENTO of the company that keeps the equipment,
''' P_EmpEquip). MontaSet reads the person's equipment for the branch, unit, position, risk and map
''' date (TotalSet True), or one equipment (CodEquipamento), in equipment order.
''' </summary>
Friend Class o77SauLotCrRsEqpPess
    Inherits o76DadosSet

    Public Property CodEmpresa As String = ""
    Public Property NroFilial As Short
    Public Property CodLotacao As String = ""
    Public Property CodCargo As String = ""
    Public Property CodGrupoRisco As Short
    Public Property CodRisco As Short
    Public Property DataRegistro As Object = ""
    Public Property CodPessoa As Integer
    Public Property CodEquipamento As String = ""
    Public Property Denominacao As String = ""
    Public Property NroCaEpi As String = ""
    Public Property ESEficaciaEpiEpc As Short
    Public Property ESReqEPIMedProtecao As Short
    Public Property ESReqEPICodFuncionamento As Short
    Public Property ESReqEPIPrazoValidade As Short
    Public Property ESReqEPIPeriodoTroca As Short
    Public Property ESReqEPIHigienizacao As Short

    Public Sub MontaSet()
        Dim mSQL As String = "SELECT * FROM SAU_LOT_CARGO_RISCO_EQUIP_PESS LEFT JOIN EQUIPAMENTO ON eqiCodEmpresa = ? AND eqiCodEquipamento = sreCodEquipamento"
        mSQL = mSQL & " WHERE sreCodEmpresa = ? AND sreNroFilial = ? AND sreCodLotacao = ? AND sreCodCargo = ?"
        mSQL = mSQL & " AND sreCodGrupoRisco = ? AND sreCodRisco = ? AND sreDataRegistro = ? AND sreCodPessoa = ?"
        Dim vPar As New List(Of Object) From {CStr(CR77Lib.P_EmpEquip), CodEmpresa, CInt(NroFilial), CodLotacao, CodCargo,
                                              CInt(CodGrupoRisco), CInt(CodRisco), ParData(DataRegistro), CodPessoa}
        If Not mTotalSet Then
            mSQL = mSQL & " AND sreCodEquipamento = ?"
            vPar.Add(CodEquipamento)
        End If
        AbreSet("MontaSet", mSQL & " ORDER BY sreCodEquipamento", vPar.ToArray())
    End Sub

    Protected Overrides Sub sMoveDados()
        CodEquipamento = Txt("sreCodEquipamento")
        Denominacao = Txt("eqiDenominacao")
        NroCaEpi = Txt("sreNroCaEpi")
        ESEficaciaEpiEpc = Num("sreESEficaciaEpiEpc")
        ESReqEPIMedProtecao = Num("sreESReqEPIMedProtecao")
        ESReqEPICodFuncionamento = Num("sreESReqEPICodFuncionamento")
        ESReqEPIPrazoValidade = Num("sreESReqEPIPrazoValidade")
        ESReqEPIPeriodoTroca = Num("sreESReqEPIPeriodoTroca")
        ESReqEPIHigienizacao = Num("sreESReqEPIHigienizacao")
    End Sub

End Class
