' Builds the dependent records for one person from the dependents loaded in oDep, using the shared
' DataChave, HoraChave, oFilial and F_LEGAIS.oCadPes state. For each typed dependent, it fills
' oEsoS2100Dep and works out the RPPS, IRRF and family-allowance flags from age limits counted
' back from dtRefComp. It then compares the result with the previously stored record loaded by
' MontaSetAnt and marks the change. It saves only when a save suffix is given, and afterwards may
' delete the person's stored dependents. A separate function finds the most recent leave that is
' still open at a given date.
Partial Friend Class f77ESOS2205AltCadVinc
    Inherits VBLibrary.VB6Form
    '
    '
    '
    Private Sub Dependentes(ByVal dset As ADODB.Recordset, ByRef bAlteracaoDep As Boolean, ByRef bNaoApagaDep As Boolean, ByVal bAlteracao As Boolean, ByVal vConcatSalva As String, ByVal dtRefComp As Date)
        With oDep
            .CodPessoa = dset.Fields("mteCodPessoa").Value
            .TotalSet = True : .MontaSet()
            '
            bAlteracaoDep = False : bNaoApagaDep = False
            ' A dependent set is kept for an alteration, but an empty save suffix always cancels
            ' that, so deletion below will run.
            If bAlteracao = True Then bNaoApagaDep = True
            If vConcatSalva = "" Then bNaoApagaDep = False
            '
            Do While .Retorno = 0
                ' Dependents with no type, or with type "00", are skipped entirely and produce no
                ' record.
                If .ESTpDepESocial <> "" And .ESTpDepESocial <> "00" Then
                    Dim vDataLimite As Date
                    Dim vQtdeIdade As Short
                    '
                    With oEsoS2100Dep
                        .DataGeracao = DataChave
                        .HoraGeracao = HoraChave
                        '
                        .CodEmpresa = oFilial.CodEmpresa
                        .NroFilial = oFilial.NroFilial
                        '
                        .cpfTrab = F_LEGAIS.oCadPes.CR_PFICPFNumeroDigito
                        Select Case F_LEGAIS.oCadPes.CR_PFUESCodCateg
                            ' Worker categories 901, 903 and 904 are sent with an empty NIS
                            ' instead of the PIS number.
                            Case "901", "903", "904"
                                .nisTrab = ""
                            Case Else
                                .nisTrab = F_LEGAIS.oCadPes.CR_PFIPISNumeroDigito
                        End Select
                        .CodPessoa = dset.Fields("mteCodPessoa").Value
                        '
                        .chvIdentificacao = dset.Fields("mteCodPessoa").Value & If(vConcatSalva = "", "__", vConcatSalva)
                        .matricula = dset.Fields("mteNroMatrExterno").Value
                        '
                        .NroDependente = oDep.NroDepend
                        .tpDep = CR77Lib.ESO_Valida_Texto(VBLibrary.VB6SpecialMethods.ByVal6(oDep.ESTpDepESocial), 2)
                        .nomeDep = CR77Lib.ESO_Valida_Texto(VBLibrary.VB6SpecialMethods.ByVal6(oDep.NomeDepend), 60)
                        .dtNascto = oDep.DataNascDep
                        .cpfDep = CR77Lib.ESO_Valida_Texto(VBLibrary.VB6SpecialMethods.ByVal6(oDep.CPFNumeroDigito), 11)
                        '
                        If oDep.ESDepPrevid = 1 Then
                            If oDep.ESDepPrevidPermanente = 1 Then
                                .depRPPS = "S"
                            Else
                                vQtdeIdade = oDep.ESDepPrevidIdadeLim
                                ' The limit date is the reference date moved back by the age
                                ' limit; with a limit of 21, anyone born on or after the same day
                                ' 21 years before the reference date qualifies.
                                vDataLimite = VBLibrary.VB6VariantMethods.DateAdd6("yyyy", (vQtdeIdade * -1), dtRefComp)
                                ' Both dates are formatted as yyyy/mm/dd so that string comparison
                                ' follows chronological order; a birth date equal to the limit
                                ' date counts as within the limit.
                                If VBLibrary.VB6Methods.Format6(oDep.DataNascDep, "yyyy/mm/dd") >= VBLibrary.VB6Methods.Format6(vDataLimite, "yyyy/mm/dd") Then
                                    .depRPPS = "S"
                                Else
                                    .depRPPS = "N"
                                End If
                            End If
                        Else
                            .depRPPS = "N"
                        End If
                        '
                        If oDep.ValidoIRRF = True Then
                            ' A limit of zero or less means no age cap, so a valid dependent is
                            ' always flagged "S".
                            If oDep.IdadeLimiteIRRF > 0 Then
                                vQtdeIdade = oDep.IdadeLimiteIRRF
                                vDataLimite = VBLibrary.VB6VariantMethods.DateAdd6("yyyy", (vQtdeIdade * -1), dtRefComp)
                                If VBLibrary.VB6Methods.Format6(oDep.DataNascDep, "yyyy/mm/dd") >= VBLibrary.VB6Methods.Format6(vDataLimite, "yyyy/mm/dd") Then
                                    .depIRRF = "S"
                                Else
                                    .depIRRF = "N"
                                End If
                            Else
                                .depIRRF = "S"
                            End If
                        Else
                            .depIRRF = "N"
                        End If
                        '
                        If oDep.ValidoSalFam = True Then
                            ' Same age-limit rule as IRRF, applied to the family-allowance limit.
                            If oDep.IdadeLimiteSF > 0 Then
                                vQtdeIdade = oDep.IdadeLimiteSF
                                vDataLimite = VBLibrary.VB6VariantMethods.DateAdd6("yyyy", (vQtdeIdade * -1), dtRefComp)
                                If VBLibrary.VB6Methods.Format6(oDep.DataNascDep, "yyyy/mm/dd") >= VBLibrary.VB6Methods.Format6(vDataLimite, "yyyy/mm/dd") Then
                                    .depSF = "S"
                                Else
                                    .depSF = "N"
                                End If
                            Else
                                .depSF = "S"
                            End If
                        Else
                            .depSF = "N"
                        End If
                        .incTrab = If(oDep.ESIncapFisicaMental = 1, "S", "N")
                        ' MontaSetAnt loads the previously stored version into the H-prefixed
                        ' fields; a nonzero Retorno means none was found, so the dependent is new
                        ' and is marked "1".
                        .MontaSetAnt()
                        .ChaveAlteracao = ""
                        If .Retorno <> 0 Then
                            bAlteracaoDep = True
                            .ChaveAlteracao = "1"
                        Else
                            '
                            ' Dependentes
                            '
                            If .tpDep <> .HtpDep Then bAlteracaoDep = True
                            If .nomeDep <> .HnomeDep Then bAlteracaoDep = True
                            If .dtNascto <> .HdtNascto Then bAlteracaoDep = True
                            If .cpfDep <> .HcpfDep Then bAlteracaoDep = True
                            If .depIRRF <> .HdepIRRF Then bAlteracaoDep = True
                            If .depSF <> .HdepSF Then bAlteracaoDep = True
                            '
                            If bAlteracaoDep = True Then
                                .ChaveAlteracao = "2"
                            End If
                        End If
                        If vConcatSalva <> "" Then
                            ' The key is located before saving, and nothing is persisted when the
                            ' save suffix is empty.
                            .BuscaChave() : .Salva(1)
                        End If
                    End With
                End If
                oDep.LeProximo()
            Loop
            ' Any detected change in any dependent prevents the deletion step.
            If bAlteracaoDep = True Then bNaoApagaDep = True
            ' Deletion runs when nothing changed and this is not an alteration, or whenever the
            ' save suffix is empty; the key here appends vConcatSalva directly, without the "__"
            ' filler.
            If bNaoApagaDep = False Or vConcatSalva = "" Then
                With oEsoS2100Dep
                    .DataGeracao = DataChave
                    .HoraGeracao = HoraChave
                    .CodEmpresa = oFilial.CodEmpresa
                    .NroFilial = oFilial.NroFilial
                    .chvIdentificacao = dset.Fields("mteCodPessoa").Value & vConcatSalva
                    .ExcluiDependentes()
                End With
            End If
        End With
    End Sub
    '
    '
    ' Funcao de pegar a data do afastamento (critica de HIST_Afast)
    '
    Private Function fSePessTemAfast(ByVal pCodPessoa As Integer, ByVal pDataI As Object)
        '
        Dim rs As ADODB.Recordset
        Dim vSQL As String
        '
        On Error GoTo TrataErroVB
        ' Returns "" when no matching leave exists, the leave start date when one is found, and -1
        ' after an error.
        fSePessTemAfast = ""
        '
        vSQL = "SELECT * FROM HIST_AFASTAMENTO WHERE"
        vSQL = vSQL & " hafCodPessoa=" & pCodPessoa
        ' A leave matches if its return date is on or after pDataI, or if it has no return date,
        ' meaning it is still open.
        vSQL = vSQL & " AND (hafDataRetorno >=" & CR77Lib.oLib.CR_FormatData(pDataI, CR77LibLogin.HSIS.BDClasse)
        vSQL = vSQL & " OR hafDataRetorno is Null)"
        ' Descending order makes the first row the latest-starting matching leave.
        vSQL = vSQL & " ORDER BY hafDataInicioAfast DESC"
        rs = CR77LibLogin.HSIS.BDConexao.Execute(vSQL)
        If Not rs.EOF Then
            ' A non-date start value yields "" rather than failing.
            fSePessTemAfast = If(VBLibrary.VB6Methods.IsDate6(rs.Fields("hafDataInicioAfast").Value), rs.Fields("hafDataInicioAfast").Value, "")
        End If
        '
TrataErro:
        ' This cleanup block is reached both on the normal path and, through Resume, after an
        ' error.
        If Not rs Is Nothing Then rs.Close()
        rs = Nothing
        vSQL = ""
        Exit Function
TrataErroVB:
        CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Verifica Afastamento")
        ' -1 is set before jumping back to the shared cleanup.
        fSePessTemAfast = -1
        Resume TrataErro
    End Function
End Class
