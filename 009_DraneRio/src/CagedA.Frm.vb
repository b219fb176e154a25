' Builds fixed-width movement records for one competence period and stores them in support tables
' through four helper objects that Form_Load connects to the shared database connection.
' fGeraRegSB and fGeraRegSA assemble branch (B) and header (A) text from the RegB/RegA structures,
' save a totals row through oCagEsp, and pass the text to fGravaCAGED, which saves it in slices
' through oCagApoio and counts B and C records. Shared module-level counters link the calls.
' vrNrSeq grows by one per A or B record. The B and C counts feed the header, so the header
' reports only records written before it runs. fGravaOccor logs per-worker problems through
' oCagOcor, reading whichever recordset the current phase uses.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBRUN = VBLibrary.VBRUN
Imports System.Runtime.InteropServices.Marshal
Imports VBLibrary

Partial Friend Class f77Caged40Port768
	Inherits VB6Form

    '-------------------------------------------------------------------
	' SISTEMA........: CAGED
	' OBJETIVO.......: XML CAGED V 2
	'-------------------------------------------------------------------

    '------------------------------------------------------------------------------------------------
    ' objetos usados como apoio para geracao do arquivo
    Dim oCagApoio As oCagedApoio
    Dim oCagTrab As oCagedTrab
    Dim oCagOcor As oCagedOcor
    Dim oCagEsp As oCagedEsp
    '------------------------------------------------------------------------------------------------

    Dim dsetmte As ADODB.Recordset 'matriz externa
    Dim dsetfil As ADODB.Recordset 'filial
	Dim dsetvr As ADODB.Recordset 'verbas

    ''' <summary>
    ''' Current row of the second phase; fGetVlrFicha and fGravaOccor read this row's person and
    ''' branch, so it must be positioned before either is called.
    ''' </summary>
    Dim dsetcgo As ADODB.Recordset

    Dim llCompetencia As Integer 'competencia
    ''' <summary>
    ''' Branch number stamped on each B and C record saved by fGravaCAGED and on the oCagEsp row of
    ''' fGeraRegSB.
    ''' </summary>
    Dim filial_ant As Short 'a cada troca, escreve registro B no leiaute

    Dim vrFaseProc As Short 'fase do processamento 1-movto pessoal/ 2-fichas cargos
    'rubrica de remunerações
    Dim rubRemCaged As Short
    ''' <summary>
    ''' Set only by fGetVlrFicha; it is not cleared here, so when no row matches it keeps the value
    ''' from an earlier call.
    ''' </summary>
    Dim vlrRemCaged As Double

    ''' <summary>
    ''' Shared sequence: fGeraRegSA and fGeraRegSB raise it before saving, and fGravaCAGED reuses
    ''' the current value, so the oCagEsp row and the oCagApoio row of one record share a number.
    ''' </summary>
    Dim vrNrSeq As Integer

    Dim RsFun As Short
    ''' <summary>
    ''' Raised to 1 by fGravaOccor; nothing in this form lowers it again.
    ''' </summary>
    Dim lgOcorr As Short 'se houve ocorrencia no processamento de um trabalhador

    Dim contOcr As Integer
    Dim codPessoaAnt As Integer

    ' registro A, registro B
    Dim RegA As TD_Caged40_A
    Dim RegB As TD_Caged40_B

    ' contadores para apuração de totais
    Dim vr_TpB_Tot As Integer
    ''' <summary>
    ''' Incremented only inside fGravaCAGED for B and C records; fGeraRegSA copies both into the
    ''' header as five-digit fields.
    ''' </summary>
    Dim vr_TpC_Tot As Integer

    ' totais individuais para o registo B
    Dim vrTot1Dia As Integer
    ''' <summary>
    ''' Per-branch movement counters; fGeraRegSB reports them and then zeroes them all, so each B
    ''' record covers only movements since the previous one.
    ''' </summary>
    Dim vrTot1Empr As Integer
    Dim vrTotReemp As Integer
    Dim vrTotTraEn As Integer
    Dim vrTotReInt As Integer
    Dim vrTotPrzDet As Integer
    Dim vrTotSemJu As Integer
    Dim vrTotJusCa As Integer
    Dim vrTotEspon As Integer
    Dim vrTotApose As Integer
    Dim vrTotMorte As Integer
    Dim vrTotTraSa As Integer
    Dim vrTotTerCo As Integer
    Dim vrTotTermPrz As Integer
    Dim vrTotUDia As Integer

    '- codigo da empresa

    Dim Report1 As CRRelMgr80.CRGerenciadorRelatorios

	''' <summary>
	''' Finds the row of table pAssunto whose cadCodDetAssunto equals pCodAssunto and returns its
	''' trimmed cadCodRAIS; a missing row or any error yields an empty string, and only the first
	''' matching row is used.
	''' </summary>
	Private Function fGetCodRAIS(ByRef pAssunto As String, ByRef pCodAssunto As Object) As String

        On Error GoTo Rot_Erro

        Dim lSQL As String = ""
        Dim rs As ADODB.Recordset

        fGetCodRAIS = ""

        ' Concatenating with "" turns a Nothing code into an empty string, and doubled quotes keep
        ' a value such as O'Neil intact as O''Neil inside the literal.
        lSQL = "SELECT * FROM " & pAssunto & " WHERE cadCodDetAssunto='" & Replace(pCodAssunto & "", "'", "''") & "'"

        rs = hsis.BDConexao.Execute(lSQL)

        If rs.EOF Then
            fGetCodRAIS = ""
        Else
            fGetCodRAIS = Trim(rs.Fields("cadCodRAIS").Value)
        End If

Rot_Exit:

        lSQL = ""
        ' rs stays Nothing if Execute fails, so the check prevents a second error during cleanup.
        If Not rs Is Nothing Then rs.Close()
        rs = Nothing

        Exit Function
Rot_Erro:

        fGetCodRAIS = ""
        Resume Rot_Exit

    End Function

    ''' <summary>
    ''' Returns -1 when saving fails and otherwise the default 0; it reads vr_TpB_Tot and
    ''' vr_TpC_Tot, which is why it runs after the B and C records are written.
    ''' </summary>
    Private Function fGeraRegSA() As Short

        On Error GoTo Rot_Erro

        '- insere registro com dados para gerar o arquivo txt do CAGED
        vrNrSeq = vrNrSeq + 1

        ' With the mask "00000" a count of 12 becomes "00012", filling the five-character total
        ' fields.
        RegA.cgaTotRegB = Format6(vr_TpB_Tot, "00000")
        RegA.cgaTotRegC = Format6(vr_TpC_Tot, "00000")

        sAjustaRegFixo(RegA)
        ' Concatenation order fixes each field's character position, which fGravaCAGED relies on
        ' when it slices RegAtx by offset.
        RegAtx = RegA.cgaTpReg & RegA.cgaTpLayout & RegA.cgaFiller0 & RegA.cgaMeio
        RegAtx = RegAtx & RegA.cgaMes & RegA.cgaAno & RegA.cgaAltera
        RegAtx = RegAtx & RegA.cgaNumSeq & RegA.cgaTpIdent & RegA.cgaIdentif
        RegAtx = RegAtx & RegA.cgaNomEmp & RegA.cgaEndEmp & RegA.cgaCEP
        RegAtx = RegAtx & RegA.cgaEstado & RegA.cgaDDD & RegA.cgaFone
        RegAtx = RegAtx & RegA.cgaRamal & RegA.cgaTotRegB & RegA.cgaTotRegC
        RegAtx = RegAtx & RegA.cgaFiller1

        With oCagEsp
            .CodEmpresa = hsis.CodEmpresa
            .NroFilial = 0
            .DataCompet = lsDtCompet
            .TipoRegistro = 5 '- tipo 5= registro A no leiaute
            .NumSeq = vrNrSeq
            .Reg50 = "50"
            .TotEstab = vr_TpB_Tot
            .TotTipo30 = vr_TpC_Tot
            ' TotEstab and TotTipo40 both take the B-record count.
            .TotTipo40 = vr_TpB_Tot
            .Salva()
        End With


        ' Must follow the concatenation above, because fGravaCAGED reads RegAtx rather than RegA.
        RsFun = fGravaCAGED("A")

        If RsFun = -1 Then
            fGeraRegSA = -1
            Exit Function
        End If

        Exit Function
Rot_Erro:

        'erro  
        Select Case oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Geração CAGED-SA")
            Case 4 : Resume
            Case 5 : Resume Next
        End Select

        fGeraRegSA = -1

    End Function

    ''' <summary>
    ''' Closes the branch held in filial_ant: it writes the B text and an oCagEsp totals row, then
    ''' zeroes the per-branch counters; returns 0 on success and -1 on failure.
    ''' </summary>
    Private Function fGeraRegSB() As Short

        On Error GoTo Rot_Erro

        '- insere registro com dados para gerar o arquivo txt do CAGED
        vrNrSeq = vrNrSeq + 1

        Dim vlr As Double

        ' Only this field is refreshed from the counters; the remaining RegB fields are used as
        ' they currently stand.
        RegB.cgb1Dia = Format6(vrTot1Dia, "00000")

        sAjustaRegFixo(RegB)
        RegBtx = RegB.cgbTpReg & RegB.cgbTpIdent
        RegBtx = RegBtx & RegB.cgbIdentif & RegB.cgbNumSeq
        RegBtx = RegBtx & RegB.cgb1aDecla & RegB.cgbAlteracao & RegB.cgbCEP & RegB.cgbFiller0
        RegBtx = RegBtx & RegB.cgbNomEmp & RegB.cgbEndEmp
        RegBtx = RegBtx & RegB.cgbBairro & RegB.cgbEstado
        RegBtx = RegBtx & RegB.cgb1Dia
        RegBtx = RegBtx & RegB.cgbEmprPeqMicro & RegB.cgbAtvEcSubClasse
        RegBtx = RegBtx & RegB.cgbDDD & RegB.cgbFone & RegB.cgbEmail
        RegBtx = RegBtx & RegB.cgbFiller1

        With oCagEsp
            .CodEmpresa = sCodEmp
            .NroFilial = filial_ant
            .DataCompet = lsDtCompet
            .TipoRegistro = 4
            .NumSeq = vrNrSeq
            .Reg40 = "40" '- Movimentação
            '- admissoes
            .PDia = vrTot1Dia
            .PEmpr = vrTot1Empr
            .ReEmpr = vrTotReemp
            .TraEn = vrTotTraEn
            .ReInt = vrTotReInt
            .Reg40A = "40" '- Movimentação
            .PrzDet = vrTotPrzDet
            ' vrTot1Dia is left out of the admissions total; with 2 first jobs, 1 re-employment
            ' and 1 fixed-term hire, TotAdm is 4.
            .TotAdm = vrTot1Empr + vrTotReemp + vrTotTraEn + vrTotReInt + vrTotPrzDet
            '- demissoes
            .SemJu = vrTotSemJu
            .Jusca = vrTotJusCa
            .Espon = vrTotEspon
            .Apose = vrTotApose
            .Morte = vrTotMorte
            .TraSa = vrTotTraSa
            .TerCo = vrTotTerCo
            .TermPrz = vrTotTermPrz

            ' Eight dismissal counters are summed in a Double, and CInt returns the exact whole
            ' count, e.g. 3 + 1 + 2 = 6.
            vlr = vrTotSemJu + vrTotJusCa + vrTotEspon + vrTotApose + vrTotMorte
            vlr = vlr + vrTotTraSa + vrTotTerCo + vrTotTermPrz

            .TotDem = CInt(vlr)
            ' With 10 at the first day and a vrTotUDia of 4, UDia is 14.
            .UDia = vrTot1Dia + vrTotUDia

            .Salva()

        End With


        'inicializa totalizadores
        vrTot1Dia = 0
        vrTot1Empr = 0
        vrTotReemp = 0
        vrTotTraEn = 0
        vrTotReInt = 0
        vrTotPrzDet = 0
        vrTotSemJu = 0
        vrTotJusCa = 0
        vrTotEspon = 0
        vrTotApose = 0
        vrTotMorte = 0
        vrTotTraSa = 0
        vrTotTerCo = 0
        vrTotTermPrz = 0
        vrTotUDia = 0

        ' fGravaCAGED also adds one to vr_TpB_Tot, the count the header later reports.
        RsFun = fGravaCAGED("B")

        If RsFun = -1 Then
            fGeraRegSB = -1
            Exit Function
        End If

        ' Reached only after a successful save; on failure RegB keeps its type field.
        RegB.cgbTpReg = Space(1)

        fGeraRegSB = 0

        Exit Function
Rot_Erro:

        'erro  
        Select Case oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Geração CAGED-SB")
            Case 4 : Resume
            Case 5 : Resume Next
        End Select

        fGeraRegSB = -1

    End Function

	''' <summary>
	''' Confirms that company P_EmpRubrica has a rubric with link pVinc; when pTpV is 1 the first
	''' matching code goes into rubRemCaged for fGetVlrFicha. A missing rubric shows message 251 and
	''' returns -1; otherwise the result is the default 0.
	''' </summary>
	Private Function fGetRubVinculo(ByRef pTpV As Short, ByVal pVinc As String) As Short

        On Error GoTo Rot_Erro

		Dim rs As ADODB.Recordset
		Dim lSQL As String = ""

        lSQL = "SELECT rubCodigoRubrica FROM RUBRICA WHERE "
		lSQL = lSQL & " rubCodEmpresa ='" & Replace(P_EmpRubrica, "'", "''") & "'"
		lSQL = lSQL & " AND rubVinculacao ='" & Replace(pVinc, "'", "''") & "'"

        rs = hsis.BDConexao.Execute(lSQL)

        If rs.EOF Then
            oErr.CR_Msg(251, 16, "Vínculo: " & pVinc) 'não existe o campo
            GoTo Rot_Erro_Nr
        End If

        Select Case pTpV
            Case 1
                rubRemCaged = rs.Fields("RubCodigoRubrica").Value

        End Select

        ' Jumps past both error blocks straight to cleanup.
        GoTo Rot_Exit

Rot_Erro:

        fGetRubVinculo = -1
        Resume Rot_Exit

Rot_Exit:

        lSQL = ""
        If Not rs Is Nothing Then rs.Close()
        rs = Nothing

        Exit Function
Rot_Erro_Nr:

        fGetRubVinculo = -1

        GoTo Rot_Exit

    End Function

    'verifica o valor da rubrica de remuneração na ficha do cargo

    Private Function fGetVlrFicha() As Short

        On Error GoTo Rot_Erro

		Dim rs As ADODB.Recordset
		Dim lSQL As String = ""

        lSQL = "SELECT * FROM FICHAFINANC_DETALHE WHERE "
        lSQL = lSQL & " finCodPessoa=" & dsetcgo.Fields("cgtCodPessoa").Value
        lSQL = lSQL & " AND finDataCompet=" & llCompetencia
        lSQL = lSQL & " AND finCodigoRubrica=" & rubRemCaged

        lSQL = lSQL & " ORDER BY finDtInicVigencia ASC"

        rs = hsis.BDConexao.Execute(lSQL)

        Do While Not rs.EOF
            Select Case rs.Fields("finCodigoRubrica").Value
                Case rubRemCaged
                    vlrRemCaged = oLib.CR_fFormataValor(rs.Fields("finValorMonetario").Value)
            End Select
            DoEvents6()

            rs.MoveNext()

        Loop

        fGetVlrFicha = 0

        GoTo Rot_Exit

Rot_Erro:
        ' Only code 5 resumes; every other outcome returns -1 through cleanup.
        Select Case oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Função: Totaliza")
            Case 5 : Resume Next
        End Select

        fGetVlrFicha = -1

        Resume Rot_Exit

Rot_Exit:

        lSQL = ""
        If Not rs Is Nothing Then rs.Close()
        rs = Nothing

    End Function

    ''' <summary>
    ''' Saves one record through oCagApoio as two slices: the first 16 characters and the chosen
    ''' later ranges, with positions 17 to 21 never stored. Mid is 1-based, so for B, Parte2 is
    ''' characters 22 to 31 followed by 37 to 155. Returns -1 when an error occurs or Retorno is
    ''' nonzero.
    ''' </summary>
    Private Function fGravaCAGED(ByRef pTpReg As String) As Short

        On Error GoTo Rot_Erro

        fGravaCAGED = 0

        '- grava na tabela CAGED_APOIO para posterior geracao do leiaute em txt
        With oCagApoio
            .CodEmpresa = sCodEmp
            .TipoReg = pTpReg
            .NumSeq = vrNrSeq

            Select Case pTpReg
                Case "A"
                    ' The header is company-wide, so it replaces sCodEmp with hsis.CodEmpresa and
                    ' uses branch 0.
                    .CodEmpresa = hsis.CodEmpresa
                    .NroFilial = 0
                    .Parte1 = VB.Left(RegAtx, 16)
                    .Parte2 = Mid(RegAtx, 22, 129)
                Case "B"
                    .NroFilial = filial_ant
                    .Parte1 = VB.Left(RegBtx, 16)
                    .Parte2 = Mid(RegBtx, 22, 10) & Mid(RegBtx, 37, 119)
                    vr_TpB_Tot = vr_TpB_Tot + 1
                Case "C"
                    .NroFilial = filial_ant
                    .Parte1 = VB.Left(RegCTx, 16)
                    .Parte2 = Mid(RegCTx, 22, 22) & Mid(RegCTx, 48, 74) & Mid(RegCTx, 129, 85)
                    vr_TpC_Tot = vr_TpC_Tot + 1
            End Select

            .Salva()

            ' Retorno is the only failure signal from Salva; callers stop on -1.
            If .Retorno <> 0 Then
                fGravaCAGED = -1
            End If

        End With

Rot_Exit:
        Exit Function
Rot_Erro:

        oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Geração CAGED-Grava")

        fGravaCAGED = -1
        Resume Rot_Exit

    End Function

    'Geração de ocorrencia do processamento

    Private Function fGravaOccor(ByRef pTpOrg As Short) As Short

        On Error GoTo Rot_Erro

        With oCagOcor

            '1 movimentaçao , 2 ficha do cargo
            If vrFaseProc = 1 Then  'mov pessoal

                .FaseProc = 1
                .CodEmpresa = sCodEmp
                If pTpOrg = 1 Then
                    .NroFilial = dsetmte.Fields("mteNroFilial").Value
                Else
                    .NroFilial = dsetmte.Fields("hmvNroFilial").Value
                End If
                .CodTipoPessoa = dsetmte.Fields("pesTipoPessoa").Value
                .CodPessoa = dsetmte.Fields("pesCodPessoa").Value
                .Ocorrencia = vrOcorrencia
                .NroFilialAtu = dsetmte.Fields("pesNroFilial").Value
                .NroMatrExterno = dsetmte.Fields("pesMatrExterna").Value

            Else

                .FaseProc = 2
                .CodEmpresa = sCodEmp
                .NroFilial = dsetcgo.Fields("cgtNroFilial").Value
                .CodTipoPessoa = dsetcgo.Fields("pesTipoPessoa").Value
                .CodPessoa = dsetcgo.Fields("cgtCodPessoa").Value
                .Ocorrencia = vrOcorrencia
                .NroFilialAtu = dsetcgo.Fields("pesNroFilial").Value
                .NroMatrExterno = dsetcgo.Fields("pesMatrExterna").Value

            End If

            ' contOcr is module-level and nothing here resets it, so sequence numbers keep rising
            ' across every occurrence in the form's lifetime.
            contOcr = contOcr + 1
            codPessoaAnt = .CodPessoa
            .NroSeql = contOcr '- ok

            .Salva()

        End With

        lgOcorr = 1 'teve ocorrencia 

Rot_Exit:
        Exit Function
Rot_Erro:

        oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Inclusão de Ocorrência")

        fGravaOccor = -1
        Resume Rot_Exit

    End Function

    ''' <summary>
    ''' Only the "SAI" key acts, closing the form; any other key does nothing.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(ByVal button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado

        On Error GoTo Rot_Erro

        Select Case button.Key

            Case "SAI"
                Me.Close()
                Exit Sub

        End Select

Rot_Exit:
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

Rot_Erro:

        Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Operação", 0)
        Resume Rot_Exit

    End Sub

    ''' <summary>
    ''' Sets up the form and binds the shared connection and database class to each helper object
    ''' before any generation can use them. chkGlobal is enabled only when CR_Restricao is 0.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load

        Me.Icon = FMDI.Icon
        Me.Top = 50
        Me.Left = 45

        'objeto que trata os relatorios
        Report1 = New CRRelMgr80.CRGerenciadorRelatorios
        Call CR_s77SetRPreviewDim(Report1, "Geração Caged")

        'mostra nome da tela na tool bar
        CRTBAR1.CR_MostraTitulo(hsis.MostraTituloTBar)
        CRTBAR1.CR_SetBarra("0") '- muda apenas label e ToolBarEx.control

        If oSegMgr.CR_Restricao = 0 Then
            chkGlobal.Enabled = True
        Else
            chkGlobal.Enabled = False
        End If

        sCodEmp = hsis.CodEmpresa

        '-- inicializa objeto que contem dados do historico do exame medico do funcionario
        With oHstExameCAGED
            .BDConexao = hsis.BDConexao
            .BDClasse = hsis.BDClasse
        End With

        '- objeto para geracao do CAGED-V2
        oCagApoio = New oCagedApoio 'cria objeto

        With oCagApoio
            .BD = hsis.BDConexao
            .TipoBanco = hsis.BDClasse
        End With

        '- objeto para geracao do CAGED-V2-Trabalhadores
        oCagTrab = New oCagedTrab 'cria objeto

        With oCagTrab
            .BD = hsis.BDConexao
            .TipoBanco = hsis.BDClasse
        End With

        '- objeto para geracao do CAGED-V2- tabela para registro das ocorrências
        oCagOcor = New oCagedOcor

        With oCagOcor

            .BD = hsis.BDConexao
            .TipoBanco = hsis.BDClasse

        End With

        '- objeto para geracao do CAGED-V2- tabela para registro das ocorrências
        oCagEsp = New oCagedEsp

        With oCagEsp

            .BD = hsis.BDConexao
            .TipoBanco = hsis.BDClasse

        End With

        sCarregaTpPess(lstTpPes, 4)

        'verifica se os campos essenciais para geração do caged existem nas tabelas
        If Not oModObj.CR_f77ExisteColunaTabela("RGL_HIST_EXM_CAGED", "*") Then
            MsgBox6("Execute o Serviço de Atualização nº 764! Rotina de exames toxicológicos para motoristas desativada", MsgBoxStyle.Information, "Exames Médicos CAGED")
            chkRotExmCaged.Value = VBRUN.CheckBoxConstants.vbUnchecked
            chkRotExmCaged.Enabled = False
            ' Incremented before Exit Sub as well, so both paths raise I_ProcGeracaoAtivo once,
            ' matching the single decrement in Form_Unload.
            I_ProcGeracaoAtivo += 1
            Exit Sub
        End If

        I_ProcGeracaoAtivo += 1

    End Sub

    ''' <summary>
    ''' Errors are ignored so that the decrement of I_ProcGeracaoAtivo at the end still runs.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
        MousePointer = VBRUN.MousePointerConstants.vbHourglass
        On Error Resume Next
        dsetmte = Nothing
        dsetfil = Nothing
        dsetvr = Nothing
        f77Caged40 = Nothing
        MousePointer = VBRUN.MousePointerConstants.vbDefault
        I_ProcGeracaoAtivo -= 1
    End Sub

End Class
