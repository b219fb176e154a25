Option Strict Off
Option Explicit On

''' <summary>
''' A person's dependants (table DEPENDENTE) with the rules of their dependant type (TIPO_DEPEND:
''' eSocial type, IRRF and family-allowance validity and age limits). MontaSet reads one dependant
''' (TotalSet False: CodPessoa and NroDepend) or all of the person's (TotalSet True), in order of
''' their number.
''' </summary>
Friend Class o76Dependente
    Inherits o76DadosSet

    Public Property CodPessoa As Integer
    Public Property NroDepend As Short
    Public Property NomeDepend As String = ""
    Public Property DataNascDep As String = ""
    Public Property CPFNumeroDigito As String = ""
    Public Property ESTpDepESocial As String = ""
    Public Property ESPlanPrivSaude As Short
    Public Property ESDepPrevid As Short
    Public Property ESDepPrevidIdadeLim As Short
    Public Property ESDepPrevidPermanente As Short
    Public Property ESIncapFisicaMental As Short
    Public Property BenefPenJudic As Short
    Public Property IdDep3 As Integer
    Public Property ValidoIRRF As Short
    Public Property IdadeLimiteIRRF As Short
    Public Property ValidoSalFam As Short
    Public Property IdadeLimiteSF As Short

    Public Sub MontaSet()
        Dim mSQL As String = "SELECT * FROM DEPENDENTE LEFT JOIN TIPO_DEPEND ON CAST(tdpTipoDepend AS VARCHAR(10)) = CAST(depTipoDepend AS VARCHAR(10))"
        mSQL = mSQL & " WHERE depCodPessoa = ?"
        If mTotalSet Then
            AbreSet("MontaSet", mSQL & " ORDER BY depNroDepend", CodPessoa)
        Else
            AbreSet("MontaSet", mSQL & " AND depNroDepend = ?", CodPessoa, CInt(NroDepend))
        End If
    End Sub

    Protected Overrides Sub sMoveDados()
        CodPessoa = Num("depCodPessoa")
        NroDepend = Num("depNroDepend")
        NomeDepend = Txt("depNomeDepend")
        DataNascDep = Dat("depDataNascDep")
        CPFNumeroDigito = Txt("depCPFNumeroDigito")
        ' The dependant's own eSocial type wins over its type's.
        ESTpDepESocial = Txt("depESTpDepESocial")
        If ESTpDepESocial = "" Then ESTpDepESocial = Txt("tdpESTpDepESocial")
        ESPlanPrivSaude = Num("depESPlanPrivSaude")
        ESDepPrevid = Num("depESDepPrevid")
        ESDepPrevidIdadeLim = Num("depESDepPrevidIdadeLim")
        ESDepPrevidPermanente = Num("depESDepPrevidPermanente")
        ESIncapFisicaMental = Num("depESIncapFisicaMental")
        BenefPenJudic = Num("depBenefPenJudic")
        IdDep3 = Num("depIdDep3")
        ValidoIRRF = Num("tdpValidoIRRF")
        IdadeLimiteIRRF = Num("tdpIdadeLimiteIRRF")
        ValidoSalFam = Num("tdpValidoSalFam")
        IdadeLimiteSF = Num("tdpIdadeLimiteSF")
    End Sub

End Class
