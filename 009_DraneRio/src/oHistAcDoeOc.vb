Option Strict Off
Option Explicit On

''' <summary>
''' A person's work accidents and occupational diseases (table HIST_ACIDTRAB_DOENCA_OCUP, the
''' CAT data). MontaSet reads the record of a leave type starting on DataInicioAfast (TotalSet
''' False), or all the person's records of that type in date order (TotalSet True). The long texts
''' (body parts hit, causing agents) are kept in four pieces each, items ending in "&".
''' </summary>
Friend Class oHistAcDoeOc
    Inherits o76DadosSet

    Public Property CodPessoa As Integer
    Public Property DataInicioAfast As Object = ""
    Public Property TipoAfastamento As String = ""
    Public Property AcidDoenca As Short
    Public Property TipoCAT As Short
    Public Property HoraAcidente As String = ""
    Public Property NroHorasTrab As String = ""
    Public Property EspecifTipoAcidente As String = ""
    Public Property DtObito As String = ""
    Public Property RegPolicial As Short
    Public Property CodLocalAcid As String = ""
    Public Property EspLocAcid As String = ""
    Public Property CodEspLocAcid As String = ""
    Public Property CodMunicipio As String = ""
    Public Property EstadoAcid As String = ""
    Public Property CGCAcid As String = ""
    Public Property CodPaisAcidente As String = ""
    Public Property CodPostalAcidente As String = ""
    Public Property LocalAtingido As String = ""
    Public Property LocalAtingido1 As String = ""
    Public Property LocalAtingido2 As String = ""
    Public Property LocalAtingido3 As String = ""
    Public Property AgCauAcid As String = ""
    Public Property AgCauAcid1 As String = ""
    Public Property AgCauAcid2 As String = ""
    Public Property AgCauAcid3 As String = ""
    Public Property AgCauDoe As String = ""
    Public Property AgCauDoe1 As String = ""
    Public Property AgCauDoe2 As String = ""
    Public Property AgCauDoe3 As String = ""
    Public Property ESTpRegistrador As Short
    Public Property ESTpInscricaoRgCat As Short
    Public Property ESNrInscricaoRgCat As String = ""
    Public Property ESCodSitGeradora As String = ""
    Public Property ESIniciativaCAT As Short
    Public Property ESObservacao1 As String = ""
    Public Property ESDescLogradouro As String = ""
    Public Property ESNrLogradouro As String = ""
    Public Property ESDtCatOrigem As String = ""
    Public Property ESNrCatOrigem As String = ""

    Public Sub MontaSet()
        Dim mSQL As String = "SELECT * FROM HIST_ACIDTRAB_DOENCA_OCUP WHERE hacCodPessoa = ? AND hacTipoAfastamento = ?"
        If mTotalSet Then
            AbreSet("MontaSet", mSQL & " ORDER BY hacDataInicioAfast", CodPessoa, CStr(TipoAfastamento))
        Else
            AbreSet("MontaSet", mSQL & " AND hacDataInicioAfast = ?", CodPessoa, CStr(TipoAfastamento), ParData(DataInicioAfast))
        End If
    End Sub

    Protected Overrides Sub sMoveDados()
        DataInicioAfast = Dat("hacDataInicioAfast")
        AcidDoenca = Num("hacAcidDoenca")
        TipoCAT = Num("hacTipoCAT")
        HoraAcidente = Txt("hacHoraAcidente")
        NroHorasTrab = Txt("hacNroHorasTrab")
        EspecifTipoAcidente = Txt("hacEspecifTipoAcidente")
        DtObito = Dat("hacDtObito")
        RegPolicial = Num("hacRegPolicial")
        CodLocalAcid = Txt("hacCodLocalAcid")
        EspLocAcid = Txt("hacEspLocAcid")
        CodEspLocAcid = Txt("hacCodEspLocAcid")
        CodMunicipio = Txt("hacCodMunicipio")
        EstadoAcid = Txt("hacEstadoAcid")
        CGCAcid = Txt("hacCGCAcid")
        CodPaisAcidente = Txt("hacCodPaisAcidente")
        CodPostalAcidente = Txt("hacCodPostalAcidente")
        LocalAtingido = Txt("hacLocalAtingido")
        LocalAtingido1 = Txt("hacLocalAtingido1")
        LocalAtingido2 = Txt("hacLocalAtingido2")
        LocalAtingido3 = Txt("hacLocalAtingido3")
        AgCauAcid = Txt("hacAgCauAcid")
        AgCauAcid1 = Txt("hacAgCauAcid1")
        AgCauAcid2 = Txt("hacAgCauAcid2")
        AgCauAcid3 = Txt("hacAgCauAcid3")
        AgCauDoe = Txt("hacAgCauDoe")
        AgCauDoe1 = Txt("hacAgCauDoe1")
        AgCauDoe2 = Txt("hacAgCauDoe2")
        AgCauDoe3 = Txt("hacAgCauDoe3")
        ESTpRegistrador = Num("hacESTpRegistrador")
        ESTpInscricaoRgCat = Num("hacESTpInscricaoRgCat")
        ESNrInscricaoRgCat = Txt("hacESNrInscricaoRgCat")
        ESCodSitGeradora = Txt("hacESCodSitGeradora")
        ESIniciativaCAT = Num("hacESIniciativaCAT")
        ESObservacao1 = Txt("hacESObservacao1")
        ESDescLogradouro = Txt("hacESDescLogradouro")
        ESNrLogradouro = Txt("hacESNrLogradouro")
        ESDtCatOrigem = Dat("hacESDtCatOrigem")
        ESNrCatOrigem = Txt("hacESNrCatOrigem")
    End Sub

End Class
