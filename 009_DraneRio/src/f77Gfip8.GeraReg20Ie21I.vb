' Builds the fixed-width record 20 and record 21 lines of the incidents (Reg 20I/21I) part of the
' SEFIP file, saves occurrences, and drives the pick lists, select-all buttons and toolbar of this
' form. fGeraReg20I and fGeraReg21I first reset every field of the shared Reg20/Reg21 structures
' to blank or zero-padded defaults. They then fill them from the form controls (opTpProc,
' txCodRec, chkGlobal), form-level company data and the current row of dsetrmo, so that row must
' be positioned before each call. fGravaOccor saves one occurrence, taking its key from dsetmte or
' dsetrmo depending on vrFaseProc. Every routine with an error handler sends failures to
' CR_TrataErros, which decides whether to retry, skip or abort.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Partial Friend Class f77Gfip8
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Declared WithEvents so the pick list can raise events on this form; cmdPlst_Click configures
    ''' it and calls Ativa on it.
    ''' </summary>
    Public WithEvents PL1 As CRPLst80.PL

    '************************************************************
    '* Geração de Subrotina com Registros 20 e 21 de Incidentes *
    '************************************************************
    Private Function fGeraReg20I() As Short
        ' Any runtime error below jumps to TrataErro, which may retry the failing line, skip it,
        ' or return -1.
        On Error GoTo TrataErro

        Dim vrCodRec As String
        Dim vrNoEmpresa As String

        vrNoEmpresa = ""
        ' Every field gets its full-width default first, so a field that a later branch leaves
        ' alone still has the right width. For example, CodGPS stays four spaces and VlrRetTom
        ' stays 15 zeros for codes that do not set them.
        Reg20.sfp20TpReg = "20"  'tipo do registro
        Reg20.sfp20TpInscr = Space(1) 'tipo de inscricao
        Reg20.sfp20NrInscr = Space(14) 'numero de inscricao
        Reg20.sfp20TpInscrTom = Space(1) 'tipo de inscricao
        Reg20.sfp20NrInscrTom = Space(14) 'numero de inscricao
        Reg20.sfp20Fill1 = String6(21, "0")
        Reg20.sfp20NoEmpTom = Space(40) 'no do tomador ou da obra
        Reg20.sfp20Lograd = Space(50) 'endereco do tomador
        Reg20.sfp20Bairro = Space(20) 'endereco do tomador
        Reg20.sfp20CdCep = Space(8) 'CEP do tomador
        Reg20.sfp20Cidade = Space(20) 'endereco do tomador
        Reg20.sfp20UF = Space(2) 'endereco do tomador
        Reg20.sfp20CodGPS = Space(4) 'codigo de pagto GPS
        Reg20.sfp20SalFam = String6(15, "0") 'salario familia
        Reg20.sfp20ContrDesc = String6(15, "0") 'contribuicao p/desconto
        Reg20.sfp20IdVlrNP = "0"
        Reg20.sfp20VlrDevPrev = String6(14, "0") 'valor devido a prev
        Reg20.sfp20VlrRetTom = String6(15, "0") 'contriubicao retida pelo tomador
        Reg20.sfp20VlrFatTom = String6(15, "0") 'valor de faturas emitidas
        Reg20.sfp20Fill2 = String6(45, "0")
        Reg20.sfp20Fill3 = Space(42)
        Reg20.sfp20FinalLin = "*"

        Reg20.sfp20TpReg = "20"  'tipo do registro

        'Identificador do Declarante
        If opTpProc(0).Value = True Then
            ' Option 0 of opTpProc takes the declarant type from tipo_inscr; any other choice uses
            ' tipoFilial.
            Reg20.sfp20TpInscr = tipo_inscr   'tipo de inscricao
        Else
            Reg20.sfp20TpInscr = tipoFilial   'tipo de inscricao
        End If
        ' Prefixing 14 zeros and keeping the rightmost 14 left-pads the inscription: "12345"
        ' becomes "00000000012345", and a longer value loses its leftmost characters.
        Reg20.sfp20NrInscr = Microsoft.VisualBasic.Right("00000000000000" & inscr_empr, 14)

        'Identificador do tomador
        Reg20.sfp20TpInscrTom = dsetrmo!rmtTpInscrTom  'tipo de inscricao
        ' The tomador's number is padded the same way, so the equality tests below compare two
        ' 14-character strings.
        Reg20.sfp20NrInscrTom = Microsoft.VisualBasic.Right("00000000000000" & dsetrmo!rmtInscrTom, 14)
        Reg20.sfp20Fill1 = String6(21, "0")

        'no do tomador - com base no tipo de recolhimento
        If dsetrmo!grpTipoRecolhimento = 2 Then
            If chkGlobal.Value = 0 Then
                Reg20.sfp20NoEmpTom = fElimMaiEsp(CR77LibLogin.HSIS.NomeEmpresa)
            Else
                vrNoEmpresa = CR77Lib.oModObj.CR_fBuscaEmpNome(dsetrmo!rmtCodEmpresa)
                Reg20.sfp20NoEmpTom = fElimMaiEsp(vrNoEmpresa)
            End If
        ElseIf Reg20.sfp20NrInscr = Reg20.sfp20NrInscrTom Then
            If chkGlobal.Value = 0 Then
                Reg20.sfp20NoEmpTom = fElimMaiEsp(CR77LibLogin.HSIS.NomeEmpresa)
            Else
                vrNoEmpresa = CR77Lib.oModObj.CR_fBuscaEmpNome(dsetrmo!rmtCodEmpresa)
                Reg20.sfp20NoEmpTom = fElimMaiEsp(vrNoEmpresa)
            End If
        Else
            Reg20.sfp20NoEmpTom = fElimMaiEsp(dsetrmo!grpRazaoSocialTomador)
        End If

        'endereco do tomador
        If Reg20.sfp20NrInscr = Reg20.sfp20NrInscrTom Then
            Reg20.sfp20Lograd = fElimMaiEsp(rua & " " & numero & " " & complem)
            Reg20.sfp20Bairro = fElimMaiEsp(bairro)
            Reg20.sfp20CdCep = cep
            Reg20.sfp20Cidade = fElimMaiEsp(cidade)
            Reg20.sfp20UF = estado
        Else
            Reg20.sfp20Lograd = fElimMaiEsp(dsetrmo!grpEndRuaCEI & " " & dsetrmo!grpEndNumeroCEI & " " & dsetrmo!grpEndComplemCEI)
            Reg20.sfp20Bairro = fElimMaiEsp(dsetrmo!grpEndBairroCEI)
            Reg20.sfp20CdCep = fElimMaiEsp(dsetrmo!grpEndCEPCEI)
            Reg20.sfp20Cidade = fElimMaiEsp(dsetrmo!grpEndCidadeCEI)
            Reg20.sfp20UF = dsetrmo!grpEndEstadoCEI
        End If

        'codigo de pagto de GPS
        vrCodRec = txCodRec.Text

        ' Only codes 130, 135, 155 and 608 carry a GPS payment code. The row's grpCodPgGPS wins
        ' when it is non-null and not blank, otherwise txCodPagto is used. Right("    " & x, 4)
        ' left-pads with spaces to four characters, so "21" becomes "  21".
        Select Case vrCodRec
            Case "130", "135", "155", "608"
                If Not IsNull6(dsetrmo!grpCodPgGPS) AndAlso Trim(dsetrmo!grpCodPgGPS) <> "" Then
                    Reg20.sfp20CodGPS = Microsoft.VisualBasic.Right("    " & Trim(dsetrmo!grpCodPgGPS), 4) '--- codigo de pagto no GPS
                Else
                    Reg20.sfp20CodGPS = Microsoft.VisualBasic.Right("    " & txCodPagto.Text, 4) '--- codigo de pagto no GPS
                End If
        End Select

        'salario familia
        Reg20.sfp20SalFam = String6(15, "0") 'salario familia

        'contribuicao p/desconto
        Reg20.sfp20ContrDesc = String6(15, "0") 'contribuicao p/desconto

        'valor devido à Previdencia
        Reg20.sfp20IdVlrNP = "0"
        Reg20.sfp20VlrDevPrev = String6(14, "0") 'valor devido a prev

        'faturas emitidas pela tranportadora
        vrCodRec = txCodRec.Text

        ' Codes 150 and 155 fill the value retained by the tomador. Under the CST0047 custom ID
        ' the value is the total summed by CR_f76SomaVlrGPSTomador for this tomador; otherwise it
        ' is the row's grpValorRet.
        Select Case vrCodRec
            Case "150", "155"
                If CR77LibLogin.HSIS.CustomID = "CST0047" Then
                    'GFIP Digital
                    '--- Calcula valor total GPS do tomador
                    Dim lvrValorTom As Double
                    Dim lgRsFat As Short

                    lgRsFat = CR77Lib.oModObj.CR_f76SomaVlrGPSTomador(CR77LibLogin.HSIS.CodEmpresa,
                                                              dsetrmo!rmtNroFilial,
                                                              Reg20.sfp20TpInscrTom,
                                                              Reg20.sfp20NrInscrTom,
                                                              1, lvrValorTom)

                    ' lvrValorTom is read after the call, so the summed total is expected to come
                    ' back in it. Formatting with "0000000000000.00" gives 13 integer digits, a
                    ' point and 2 decimals. Joining the left 13 and the right 2 drops the point,
                    ' giving 15 digits in cents: 1234.5 gives "0000000001234.50", which becomes
                    ' "000000000123450".
                    Reg20.sfp20VlrRetTom = Microsoft.VisualBasic.Left(Format6(lvrValorTom, "0000000000000.00", 0, 0), 13) & Microsoft.VisualBasic.Right(Format6(lvrValorTom, "0000000000000.00", 0, 0), 2) 'contriubicao retida pelo tomador

                Else
                    ' A null grpValorRet leaves the 15-zero default. "0 &" puts a leading zero
                    ' before the value so an empty string still reaches CR_fFormataValor as "0".
                    If Not IsNull6(dsetrmo!grpValorRet) Then
                        Reg20.sfp20VlrRetTom = Microsoft.VisualBasic.Left(Format6(CR77Lib.oLib.CR_fFormataValor(0 & dsetrmo!grpValorRet), "0000000000000.00", 0, 0), 13) & Microsoft.VisualBasic.Right(Format6(CR77Lib.oLib.CR_fFormataValor(0 & dsetrmo!grpValorRet), "0000000000000.00", 0, 0), 2)  'contriubicao retida pelo tomador
                    End If
                End If

        End Select

        vrCodRec = txCodRec.Text

        Select Case vrCodRec
            Case "211"
                ' Code 211 writes the invoice value in the same 15-digit, point-free cents format;
                ' a null value keeps the zeros.
                If Not IsNull6(dsetrmo!grpVlrFatTom) Then
                    Reg20.sfp20VlrFatTom = Microsoft.VisualBasic.Left(Format6(CR77Lib.oLib.CR_fFormataValor(0 & dsetrmo!grpVlrFatTom), "0000000000000.00", 0, 0), 13) & Microsoft.VisualBasic.Right(Format6(CR77Lib.oLib.CR_fFormataValor(0 & dsetrmo!grpVlrFatTom), "0000000000000.00", 0, 0), 2) 'valor de faturas emitidas
                End If
        End Select

        '--- caso seja campo numérico ver pois varia por top. de registro

        Reg20.sfp20Fill2 = String6(45, "0")
        Reg20.sfp20Fill3 = Space(42)
        Reg20.sfp20FinalLin = "*"

        ' Returning here keeps a successful run from falling into the error handler.
        Return 0

TrataErro:
        ' CR_TrataErros answers 4 to retry the failing statement (Resume) and 5 to continue after
        ' it (Resume Next). Any other answer ends the function with -1.
        fGeraReg20I = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Geração Sefip - Reg 20I")
        Select Case fGeraReg20I
            Case 4  'Retenta Processamento
                Resume
            Case 5  'Ignora Erro
                Resume Next
            Case Else 'Aborta Processamento
        End Select
        Return -1
    End Function

    'Decsiao de Emeds
    '
    'CEF
    '130 - Avulsos
    '135 - 13o Salario Avulso
    '211 - Transp Valor

    Private Function fGeraReg21I() As Short

        On Error GoTo TrataErro

        'limpa o REGISTRO 21
        Select Case txCodRec.Text
            ' Only these collection codes produce a record 21. Any other code returns 0 without
            ' touching Reg21, which then keeps whatever it held before.
            Case "130", "135", "150", "155", "211", "317", "337", "608"
            Case Else
                Return 0
        End Select

        ' Apart from the declarant and tomador identifiers, every record 21 field ends up as zeros
        ' or spaces. The second block of defaults below sets the same values again.
        Reg21.sfp21TpReg = "21"  'tipo do registro
        Reg21.sfp21TpInscr = Space(1)
        Reg21.sfp21NrInscr = Space(14)
        Reg21.sfp21TpInscrTom = Space(1)
        Reg21.sfp21NrInscrTom = Space(14)
        Reg21.sfp21Fill1 = String6(21, "0")
        Reg21.sfp21CompValor = String6(15, "0")
        Reg21.sfp21CompPerIn = Space(6)
        Reg21.sfp21CompPerFim = Space(6)
        Reg21.sfp21RecCompAntSeg = String6(15, "0")
        Reg21.sfp21RecCompAntOutr = String6(15, "0")
        Reg21.sfp21ParcelFGTSCatA = String6(15, "0")
        Reg21.sfp21ParcelFGTSCatB = String6(15, "0")
        Reg21.sfp21ParcelFGTSRec = String6(15, "0")
        Reg21.sfp21Fill2 = Space(204)
        Reg21.sfp21FinalLin = "*"

        Reg21.sfp21TpReg = "21"  'tipo do registro

        'Identificador do Declarante
        If opTpProc(0).Value = True Then
            Reg21.sfp21TpInscr = tipo_inscr   'tipo de inscricao
        Else
            Reg21.sfp21TpInscr = tipoFilial   'tipo de inscricao
        End If
        ' The declarant and tomador inscriptions use the same 14-character zero padding as in
        ' record 20.
        Reg21.sfp21NrInscr = Microsoft.VisualBasic.Right("00000000000000" & inscr_empr, 14)

        'Identificador do tomador
        Reg21.sfp21TpInscrTom = dsetrmo!rmtTpInscrTom  'tipo de inscricao
        Reg21.sfp21NrInscrTom = Microsoft.VisualBasic.Right("00000000000000" & dsetrmo!rmtInscrTom, 14)
        Reg21.sfp21Fill1 = String6(21, "0")

        Reg21.sfp21CompValor = String6(15, "0")
        Reg21.sfp21CompPerIn = Space(6)
        Reg21.sfp21CompPerFim = Space(6)
        Reg21.sfp21RecCompAntSeg = String6(15, "0")
        Reg21.sfp21RecCompAntOutr = String6(15, "0")
        Reg21.sfp21ParcelFGTSCatA = String6(15, "0")
        Reg21.sfp21ParcelFGTSCatB = String6(15, "0")
        Reg21.sfp21ParcelFGTSRec = String6(15, "0")
        Reg21.sfp21Fill2 = Space(204)
        Reg21.sfp21FinalLin = "*"

        Return 0


TrataErro:
        ' Same retry, skip and abort scheme as fGeraReg20I, returning -1 on abort.
        fGeraReg21I = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Geração Sefip - Reg 21I")
        Select Case fGeraReg21I
            Case 4  'Retenta Processamento
                Resume
            Case 5  'Ignora Erro
                Resume Next
            Case Else 'Aborta Processamento
        End Select
        Return -1
    End Function

    '----------------------------------------------------------------------
    '- Grava ocorrencia do registro inclui da ou nao na GFIP
    '----------------------------------------------------------------------
    Private Function fGravaOccor(ByVal pTpOrg As Short) As Short
        On Error GoTo TrataErro
        Dim reg As ADODB.Recordset
        Dim lvRespErro As Short

        Dim oRegraOcorr As oRemagOcorr
        Dim lvNroSeql As Short

        ' The loop probes sequence numbers 0, 1, 2 and so on with MontaSet. It advances while
        ' Retorno stays 0 and stops at the first number where it does not. If 0 and 1 return 0,
        ' the new occurrence is saved with NroSeql 2.
        lvNroSeql = 0

        oRegraOcorr = Me.oRmgOcor
        Do
            With oRegraOcorr
                .FaseProc = vrFaseProc
                .CodEmpresa = sCodEmp
                ' In phase 1 the key comes from dsetmte, with the branch taken from mteNroFilial
                ' when pTpOrg is 2 and from hmvNroFilial otherwise. Any other phase reads the key
                ' from dsetrmo.
                If vrFaseProc = 1 Then
                    If pTpOrg = 2 Then
                        .NroFilial = dsetmte!mteNroFilial
                    Else
                        .NroFilial = dsetmte!hmvNroFilial
                    End If
                    .CodTipoPessoa = dsetmte!pesTipoPessoa
                    .NroMatrExterno = dsetmte!pesMatrExterna
                Else
                    .NroFilial = dsetrmo!rmtNroFilial
                    .CodTipoPessoa = dsetrmo!pesTipoPessoa
                    .NroMatrExterno = dsetrmo!pesMatrExterna
                End If
                .NroSeql = lvNroSeql
                .MontaSet()
                If .Retorno <> 0 Then
                    Exit Do
                End If
                lvNroSeql = lvNroSeql + 1
            End With
        Loop


        ' The full occurrence is filled from the same source recordset as the probe, so its key
        ' matches the probed sequence number. Any phase other than 1 is saved as phase 2.
        With oRegraOcorr
            If vrFaseProc = 1 Then
                .FaseProc = 1
                .CodEmpresa = sCodEmp
                If pTpOrg = 2 Then
                    .NroFilial = dsetmte!mteNroFilial
                Else
                    .NroFilial = dsetmte!hmvNroFilial
                End If
                .CodTipoPessoa = dsetmte!pesTipoPessoa
                .CodPessoa = dsetmte!pesCodPessoa
                .Ocorrencia = vrOcorrencia
                .NroFilialAtu = dsetmte!pesNroFilial
                .NroMatrExterno = dsetmte!pesMatrExterna
            Else
                .FaseProc = 2
                .CodEmpresa = sCodEmp
                .NroFilial = dsetrmo!rmtNroFilial
                .CodTipoPessoa = dsetrmo!pesTipoPessoa
                .CodPessoa = dsetrmo!rmtCodPessoa
                .Ocorrencia = vrOcorrencia
                .NroFilialAtu = dsetrmo!pesNroFilial
                .NroMatrExterno = dsetrmo!pesMatrExterna
            End If
            .NroSeql = lvNroSeql
            ' A nonzero Retorno after Salva makes the function return -1. On success, lgOcorr is
            ' set to 1 and the function returns 0.
            .Salva()
            If .Retorno <> 0 Then
                fGravaOccor = (-1)
            Else
                ' This clears only the local reference; Me.oRmgOcor still refers to the same
                ' object.
                oRegraOcorr = Nothing
                lgOcorr = 1
                fGravaOccor = 0
            End If
        End With
ExitFunction:
        If Not reg Is Nothing Then
            reg.Close()
        End If
        reg = Nothing
        Exit Function
TrataErro:
        ' Answer 4 retries and 5 resumes at the next statement. Any other answer returns -1
        ' through ExitFunction.
        lvRespErro = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Inclusão de Ocorrência")
        Select Case lvRespErro
            Case 4  'Retenta Processamento
                Resume
            Case 5  'Ignora Erro
                Resume Next
        End Select
        'Aborta Processamento
        fGravaOccor = (-1)
        Resume ExitFunction
        Resume
    End Function

    '----------------------------------------------------------------------
    '- Tratamento da Pick List
    '----------------------------------------------------------------------
    Private Sub cmdPlst_Click(ByRef Index As Short)

        ' The hourglass is set here and is not restored in this routine.
        MousePointer = VBRUN.MousePointerConstants.vbHourglass
        'Parâmetros Padrões
        PL1.DBClasse = CR77LibLogin.HSIS.BDClasse
        PL1.DBConexao = CR77LibLogin.HSIS.BDConexao
        ' PL_KEYDESC is the default type. Indexes 0 to 2 switch to PL_SIMPLES and name the table
        ' to list; any other index keeps PL_KEYDESC with no title or table set here.
        PL1.Tipo = CRPLst80.crEnumTipoPickList.PL_KEYDESC
        PL1.Indice = Index

        'outros parâmetros
        Select Case Index
            Case 0
                PL1.Tipo = CRPLst80.crEnumTipoPickList.PL_SIMPLES
                PL1.Titulo = "Códigos de Recolhimento"
                PL1.Sql = "TABCDREC"
            Case 1
                PL1.Tipo = CRPLst80.crEnumTipoPickList.PL_SIMPLES
                PL1.Titulo = "Categoria do Trabalhador"
                PL1.Sql = "CATEGTRA"
            Case 2
                PL1.Tipo = CRPLst80.crEnumTipoPickList.PL_SIMPLES
                PL1.Titulo = "Ocorrencia"
                PL1.Sql = "TABOCOR"

        End Select

        'Ativar Tela e escutar possíveis click da Pick List
        PL1.Ativa()

    End Sub

    Private Sub cmdSelColTodos_Click() Handles cmdSelColTodos.Click
        Dim nIndice As Short

        ' ListCount - 1 as the upper bound means an empty list runs no iterations.
        For nIndice = 0 To lstColab.ListCount - 1
            lstColab.set_Selected(nIndice, True)
        Next
    End Sub

    Private Sub cmdSelFilTodos_Click() Handles cmdSelFilTodos.Click
        Dim nIndice As Short

        ' The list is hidden during the loop so it is not redrawn after each item is selected,
        ' then shown again.
        lstFilial.Visible = False
        For nIndice = 0 To lstFilial.ListCount - 1
            lstFilial.set_Selected(nIndice, True)
        Next
        lstFilial.Visible = True
    End Sub

    Private Sub cmdSelLotacTodos_Click() Handles cmdSelLotacTodos.Click
        Dim nIndice As Short
        ' Selecionando Todas as Lotações na Lista
        lstLotac.Visible = False
        For nIndice = 0 To lstLotac.ListCount - 1
            lstLotac.set_Selected(nIndice, True)
        Next
        lstLotac.Visible = True
    End Sub

    Private Sub cmdSelGRPSTodos_Click() Handles cmdSelGRPSTodos.Click
        Dim nIndice As Short
        'Selecionando Todos os GRPS na Lista
        LstGRPS.Visible = False
        For nIndice = 0 To LstGRPS.ListCount - 1
            LstGRPS.set_Selected(nIndice, True)
        Next
        LstGRPS.Visible = True
    End Sub

    Private Sub CRTBAR1_Clicado(ByVal Button As VB6Button) Handles CRTBAR1.Clicado
        On Error GoTo TrataErro

        ' Only the "SAI" key closes the form. Any other key falls through and just restores the
        ' default mouse pointer.
        Select Case Button.Key
            Case "SAI"
                Me.Close()
                Exit Sub
        End Select

ExitSub:
        MousePointer = VBRUN.MousePointerConstants.vbDefault 'Volta ao normal
        Exit Sub
TrataErro:
        Dim msgerr As Short
        ' The error is shown through CR_ExibeErros, its answer is not used, and the routine leaves
        ' through ExitSub.
        msgerr = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
        Resume ExitSub
    End Sub

End Class
