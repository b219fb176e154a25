' Queries the database over the shared connection HSIS.BDConexao for items coming due, fills list
' and combo controls, and exposes class fields through properties. The two due-date checks share
' one pattern: mode 1 only tells whether any row matches (1 or 0), and mode 2 writes a text
' summary through a CRGerenciadorResumos object and shows it. The loaders read class fields such
' as mvarUsrNivel, mvarCodEmpresa and mvarUsrNome to decide between the full list and the rows
' tied to the user's profiles. Errors go to oErr, and every routine that opens a recordset closes
' it in its exit block.
Partial Friend Class o77CRLib

    ''' <summary>
    ''' Looks for people whose acquisition period started about two years ago, within pDiasMens days
    ''' of that mark. In mode 1 it returns 1 if at least one row matches and 0 if none do. Mode 2
    ''' writes the matching rows to the "FeriasVenc" summary and returns 0.
    ''' </summary>
    Public Function CR_fVerifVctoFerias(pCodEmpresa As String,
                                        ByRef pDiasMens As Short,
                                        ByRef pTpPessMens As String,
                                        ByRef pTpSitMens As String,
                                        ByRef pTipoPesquisa As Short) As Short
        'Última alteração - 16/03/2015
        On Error GoTo Trata_Erro

        ' Created only in mode 2; the report branch uses it to write each row and to show the
        ' summary.
        Dim oResumo As CRResMgr80.CRGerenciadorResumos
        Dim RsFeriasVcto As ADODB.Recordset
        Dim SQL As String
        Dim d_DtAquisitivo As Date
        Dim i As Short
        Dim SQLTpPess As String
        Dim SQLTpSit As String


        SQL = ""

        ' Starting at 0 means the early exit and the error path both report that nothing is due.
        CR_fVerifVctoFerias = 0
        ' A day count of zero turns the check off, so no header is written and no query runs.
        If pDiasMens = 0 Then Exit Function

        ' The header lines go in before the query, so the company, title and current date come
        ' first in the summary.
        If pTipoPesquisa = 2 Then
            oResumo = New CRResMgr80.CRGerenciadorResumos
            oResumo.CR_DirTemp = HSIS.DiretorioTemp
            oResumo.CR_Formato = CRResMgr80.crEnumRESNomeArquivo.crRESNomeFixo
            oResumo.CR_NomeArquivo = "FeriasVenc"
            oResumo.CR_NroEstacao = HSIS.NroEstacao
            oResumo.CR_Titulo = "Relação de Colaboradores com Segundo Período de Férias a Vencer em " & pDiasMens & " Dias"
            Call oResumo.CR_GravaTexto(HSIS.CodEmpresa & " - " & HSIS.NomeEmpresa)
            Call oResumo.CR_GravaTexto("Colaboradores com Segundo Período de Férias a Vencer em " & pDiasMens & " Dias")
            Call oResumo.CR_GravaTexto("Data Corrente: " & Today())
            Call oResumo.CR_GravaTexto("Arquivo: FeriasVenc")
            Call oResumo.CR_GravaTexto("*---------------------------------")
        End If

        ' Builds a quoted SQL IN list from a comma-separated list of codes, one character at a
        ' time. Blanks are skipped, commas become "','", and apostrophes are doubled. For example,
        ' "A, BC" gives 'A','BC'.
        If Trim(pTpPessMens) = "" Then
            SQLTpPess = ""
        Else
            SQLTpPess = "'"
            For i = 1 To VBLibrary.VB6Methods.Len6(pTpPessMens)
                If Trim(Mid(pTpPessMens, i, 1)) <> "" Then
                    If Trim(Mid(pTpPessMens, i, 1)) = "," Then
                        ' A trailing comma adds no separator, so "A," gives 'A' and not 'A',''
                        ' with an empty code.
                        If i < VBLibrary.VB6Methods.Len6(pTpPessMens) Then
                            SQLTpPess = SQLTpPess & "','"
                        End If
                    Else
                        SQLTpPess = SQLTpPess & Replace(Mid(pTpPessMens, i, 1), "'", "''")
                    End If
                End If

            Next i
            SQLTpPess = SQLTpPess & "'"
        End If

        ' Builds the same kind of list for situations, but the character "0" is dropped. For
        ' example, "0,1" gives '','1' and then gets ",'  '" added below.
        If Trim(pTpSitMens) = "" Then
            SQLTpSit = ""
        Else
            SQLTpSit = "'"
            For i = 1 To VBLibrary.VB6Methods.Len6(pTpSitMens)
                If Trim(Mid(pTpSitMens, i, 1)) <> "" Then
                    If Trim(Mid(pTpSitMens, i, 1)) = "," Then
                        If i < VBLibrary.VB6Methods.Len6(pTpSitMens) Then
                            SQLTpSit = SQLTpSit & "','"
                        End If
                    Else
                        If Mid(pTpSitMens, i, 1) <> "0" Then
                            SQLTpSit = SQLTpSit & Replace(Mid(pTpSitMens, i, 1), "'", "''")
                        End If
                    End If
                End If

            Next i
            SQLTpSit = SQLTpSit & "'"

            ' InStr returns a position, and any non-zero position counts as true. When situation 1
            ' is a whole entry, rows stored as two spaces are matched as well. "'11'" does not
            ' contain "'1'", so situation 11 alone does not trigger this.
            If InStr(SQLTpSit, "'1'") Then
                SQLTpSit = SQLTpSit & ",'  '"
            End If
        End If

        ' The cutoff is two years before today, moved forward by pDiasMens days. With 30 days, any
        ' acquisition period that started on or before the date two years ago plus 30 days
        ' qualifies.
        d_DtAquisitivo = VBLibrary.VB6VariantMethods.DateAdd6("yyyy", -2, Today)
        d_DtAquisitivo = VBLibrary.VB6VariantMethods.DateAdd6("d", pDiasMens, d_DtAquisitivo)

        ' Mode 1 selects only the person code, because the result only needs to say whether any
        ' row exists.
        If pTipoPesquisa = 1 Then
            SQL = "SELECT mteCodPessoa"
            SQL = SQL & " FROM MATRICULA_EXTERNA, PESSOA_FIS_FUNC, PESSOA_PESS, TIPO_PESSOA"
            SQL = SQL & " WHERE mteCodEmpresa = '" & Replace(pCodEmpresa, "'", "''") & "'"
            SQL = SQL & " AND mteCodPessoa = pffCodPessoa"
            SQL = SQL & " AND mteCodPessoa = pesCodPessoa"
            SQL = SQL & " AND pesTipoPessoa = tppCodTipoPessoa"
            ' With no person types given, the filter falls back to types flagged tppPesFisCadastro
            ' = 1. Otherwise only the listed types are kept.
            If Trim(SQLTpPess) = "" Then
                SQL = SQL & " AND tppPesFisCadastro = 1"
            Else
                SQL = SQL & " AND pesTipoPessoa IN (" & SQLTpPess & ")"
            End If

            If Trim(SQLTpSit) <> "" Then
                SQL = SQL & " AND mteUltSituacao IN (" & SQLTpSit & ")"
            End If
            ' CR_FormatData renders the cutoff date in the literal syntax chosen by HSIS.BDClasse.
            SQL = SQL & " AND pffPerAquisitivo <= " & oLib.CR_FormatData(d_DtAquisitivo, HSIS.BDClasse)
            'não listar Afastados por Acidente ou Doença (Mod. Aux. Doença)
            SQL = SQL & " AND mteUltSituacao<>'3'"
            'não listar candidatos para nao entrar em conflito com os seus contratos
            SQL = SQL & " AND mteCandidato = 0"
            RsFeriasVcto = HSIS.BDConexao.Execute(SQL, , 0)
            If RsFeriasVcto.EOF Then
                CR_fVerifVctoFerias = 0
            Else
                CR_fVerifVctoFerias = 1
            End If
        Else
            ' The report query also joins PESSOA_FUNC to get the lotação code printed on each
            ' line. Its filters are otherwise the same as in mode 1.
            SQL = "SELECT mteCodEmpresa, mteNroFilial, mteNroMatrExterno, mteNomeExtenso, pfuCodLotacao,pffPerAquisitivo, pesTipoPessoa"
            SQL = SQL & " FROM MATRICULA_EXTERNA, PESSOA_FIS_FUNC, PESSOA_FUNC, PESSOA_PESS, TIPO_PESSOA"
            SQL = SQL & " WHERE mteCodEmpresa = '" & Replace(pCodEmpresa, "'", "''") & "'"
            SQL = SQL & " AND mteCodPessoa = pffCodPessoa"
            SQL = SQL & " AND mteCodPessoa = pfuCodPessoa"
            SQL = SQL & " AND mteCodPessoa = pesCodPessoa"
            SQL = SQL & " AND pesTipoPessoa = tppCodTipoPessoa"
            If Trim(SQLTpPess) = "" Then
                SQL = SQL & " AND tppPesFisCadastro = 1"
            Else
                SQL = SQL & " AND pesTipoPessoa IN (" & SQLTpPess & ")"
            End If
            If Trim(SQLTpSit) <> "" Then
                SQL = SQL & " AND mteUltSituacao IN (" & SQLTpSit & ")"
            End If
            SQL = SQL & " AND pffPerAquisitivo <= " & oLib.CR_FormatData(d_DtAquisitivo, HSIS.BDClasse)
            'não listar Afastados por Acidente ou Doença (Mod. Aux. Doença)
            SQL = SQL & " AND mteUltSituacao<>'3'"
            'não listar candidatos para nao entrar em conflito com os seus contratos
            SQL = SQL & " AND mteCandidato = 0"
            ' Rows are grouped by branch, oldest acquisition period first, then by name.
            SQL = SQL & " ORDER BY mteNroFilial, pffPerAquisitivo ASC, mteNomeExtenso ASC"
            RsFeriasVcto = HSIS.BDConexao.Execute(SQL, , 0)
            ' The summary is shown only when rows exist. With no rows, nothing appears and the
            ' function still returns 0.
            If Not RsFeriasVcto.EOF Then
                While Not RsFeriasVcto.EOF
                    ' The branch number is formatted with "0000" and the external registration
                    ' with a ten-character "@" mask, which keeps the columns aligned.
                    oResumo.CR_GravaTexto("Filial: " & VBLibrary.VB6Methods.Format6(RsFeriasVcto.Fields("mteNroFilial").Value, "0000", 0, 0) & "   Per. Aqs.: " & RsFeriasVcto.Fields("pffPerAquisitivo").Value & Space(3) & VBLibrary.VB6Methods.Format6(RsFeriasVcto.Fields("mteNroMatrExterno").Value, "@@@@@@@@@@", 0, 0) & " - " & RsFeriasVcto.Fields("pesTipoPessoa").Value & " - " & RsFeriasVcto.Fields("mteNomeExtenso").Value & "   (Lot.: " & RsFeriasVcto.Fields("pfuCodLotacao").Value & ")")
                    RsFeriasVcto.MoveNext()
                End While
                oResumo.CR_ExibeResumo(True)
            End If
        End If

' Reached after normal completion and through Resume Fim after an error. The recordset is closed
' only if it was assigned.
Fim:
        If RsFeriasVcto Is Nothing = False Then
            RsFeriasVcto.Close()
        End If
        RsFeriasVcto = Nothing
        Exit Function
' Any failure returns 0, and the message points the user to option parameter 13 of the module.
Trata_Erro:
        CR_fVerifVctoFerias = 0
        Call oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Verifica Férias a Vencer - Verifique o parâmetro 13 em OPÇÕES do Módulo")
        Resume Fim
    End Function

    ''' <summary>
    ''' Looks for legal process deadlines that fall between today and pDiasPrazo days ahead. Mode 1
    ''' returns 1 if any exist, and mode 2 lists them in the "PrazosVenc" summary. Zero days
    ''' disables the check, and errors return 0.
    ''' </summary>
    Public Function CR_fVerifVctoPrazos(pCodEmpresa As String, ByRef pDiasPrazo As Short, ByRef pTipoPesquisa As Short) As Short
        'Última alteração - 16/03/2015
        On Error GoTo Trata_Erro

        ' Instantiated only when pTipoPesquisa is 2.
        Dim oResumo As CRResMgr80.CRGerenciadorResumos
        Dim RsPrazosVcto As ADODB.Recordset
        Dim SQL As String
        Dim d_DtLimite As Date


        SQL = ""

        CR_fVerifVctoPrazos = 0
        If pDiasPrazo = 0 Then Exit Function

        If pTipoPesquisa = 2 Then
            oResumo = New CRResMgr80.CRGerenciadorResumos
            oResumo.CR_DirTemp = HSIS.DiretorioTemp
            oResumo.CR_Formato = CRResMgr80.crEnumRESNomeArquivo.crRESNomeFixo
            oResumo.CR_NomeArquivo = "PrazosVenc"
            oResumo.CR_NroEstacao = HSIS.NroEstacao
            oResumo.CR_Titulo = "Relação de Processos a Vencer em " & pDiasPrazo & " Dias"
            Call oResumo.CR_GravaTexto(HSIS.CodEmpresa & " - " & HSIS.NomeEmpresa)
            Call oResumo.CR_GravaTexto("Data Corrente: " & Today())
            Call oResumo.CR_GravaTexto("Arquivo: PrazosVenc")
            Call oResumo.CR_GravaTexto("*---------------------------------")
        End If

        ' Today is formatted as dd/mm/yyyy text and assigned back to a Date, and then pDiasPrazo
        ' days are added. With 15 days, the window runs from today to 15 days ahead.
        d_DtLimite = VBLibrary.VB6Methods.Format6(Today, "dd/mm/yyyy", 0, 0)
        d_DtLimite = VBLibrary.VB6VariantMethods.DateAdd6("d", pDiasPrazo, d_DtLimite)

        If pTipoPesquisa = 1 Then 'modo consolidado de tela
            'vencimento juridico não é usado o grupo este já é verificado
            'no CPJ_PROCESSO_PRAZO, no cad. de processos   
            SQL = "SELECT CPJ_PROCESSO.Numero"
            SQL = SQL & " FROM CPJ_PROCESSO, CPJ_PROCESSO_FASE, CPJ_PROCESSO_PRAZO"
            SQL = SQL & " WHERE CodEmpresa = '" & Replace(pCodEmpresa, "'", "''") & "'"
            ' A deadline belongs to a phase only when the process number, phase type and phase
            ' date all match.
            SQL = SQL & " AND CPJ_PROCESSO_PRAZO.CodProcesso = CPJ_PROCESSO_FASE.Numero"
            SQL = SQL & " AND CPJ_PROCESSO_FASE.Numero = CPJ_PROCESSO.Numero "
            SQL = SQL & " AND CPJ_PROCESSO_PRAZO.TipoFase = CPJ_PROCESSO_FASE.TipoFase"
            SQL = SQL & " AND CPJ_PROCESSO_PRAZO.DataFase = CPJ_PROCESSO_FASE.DataFase"
            ' BETWEEN includes both ends, so deadlines due today and on the last day are both
            ' counted.
            SQL = SQL & " AND (CPJ_PROCESSO_PRAZO.DataVencimento Between " & oLib.CR_FormatData(Today, HSIS.BDClasse)
            SQL = SQL & " AND " & oLib.CR_FormatData(d_DtLimite, HSIS.BDClasse) & ")"

            ' Only whether a row exists is tested, so the selected number column is never read.
            RsPrazosVcto = HSIS.BDConexao.Execute(SQL, , 0)
            If RsPrazosVcto.EOF Then
                CR_fVerifVctoPrazos = 0
            Else
                CR_fVerifVctoPrazos = 1
            End If

        Else

            'vencimento juridico não é usado o grupo este já é verificado
            'no CPJ_PROCESSO_PRAZO, no cad. de processos   
            SQL = "SELECT CodEmpresa, DataVencimento, CodProcesso, CPJ_PROCESSO_PRAZO.TipoFase, CPJ_PROCESSO_PRAZO.DataFase, DataEntrada, DataPublicacao"
            SQL = SQL & " FROM CPJ_PROCESSO, CPJ_PROCESSO_FASE, CPJ_PROCESSO_PRAZO"
            SQL = SQL & " WHERE CodEmpresa = '" & Replace(pCodEmpresa, "'", "''") & "'"
            SQL = SQL & " AND CPJ_PROCESSO.Numero = CPJ_PROCESSO_FASE.Numero"
            SQL = SQL & " AND CPJ_PROCESSO_FASE.Numero = CPJ_PROCESSO_PRAZO.CodProcesso"
            SQL = SQL & " AND CPJ_PROCESSO_FASE.TipoFase = CPJ_PROCESSO_PRAZO.TipoFase"
            SQL = SQL & " AND CPJ_PROCESSO_FASE.DataFase = CPJ_PROCESSO_PRAZO.DataFase"
            SQL = SQL & " AND (CPJ_PROCESSO_PRAZO.DataVencimento Between " & oLib.CR_FormatData(Today, HSIS.BDClasse)
            SQL = SQL & " AND " & oLib.CR_FormatData(d_DtLimite, HSIS.BDClasse) & ")"
            ' The sort puts the nearest due dates first within each company, and ties are broken
            ' by process and phase.
            SQL = SQL & " ORDER BY CodEmpresa ASC, DataVencimento ASC, CPJ_PROCESSO.Numero ASC, CPJ_PROCESSO_PRAZO.TipoFase ASC, CPJ_PROCESSO_PRAZO.DataFase ASC, DataEntrada ASC, DataPublicacao ASC"
            RsPrazosVcto = HSIS.BDConexao.Execute(SQL, , 0)
            If Not RsPrazosVcto.EOF Then
                While Not RsPrazosVcto.EOF
                    ' The process code and phase type are padded with spaces and cut to 30 and 10
                    ' characters to keep the columns aligned. The dates use dd/mm/yyyy.
                    oResumo.CR_GravaTexto("Processo: " & Left(RsPrazosVcto.Fields("CodProcesso").Value & Space(30), 30) & "   Tipo Fase.: " & Left(RsPrazosVcto.Fields("TipoFase").Value & Space(10), 10) & " - Data Abertura: " & VBLibrary.VB6Methods.Format6(RsPrazosVcto.Fields("DataEntrada").Value, "dd/mm/yyyy", 0, 0) & " - Data Vencimento: " & VBLibrary.VB6Methods.Format6(RsPrazosVcto.Fields("DataVencimento").Value, "dd/mm/yyyy", 0, 0))
                    RsPrazosVcto.MoveNext()
                End While
                oResumo.CR_ExibeResumo(True)
            End If
        End If

Fim:
        If RsPrazosVcto Is Nothing = False Then
            RsPrazosVcto.Close()
        End If
        RsPrazosVcto = Nothing
        Exit Function
' Failures return 0 and point the user to option parameter 1 of the module.
Trata_Erro:
        CR_fVerifVctoPrazos = 0
        Call oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Verifica Prazos a Vencer - Verifique o parâmetro 1 em OPÇÕES do Módulo")
        Resume Fim
    End Function
    ''' <summary>
    ''' Write-only: the value is stored in mvarInclusao but cannot be read back through this
    ''' property.
    ''' </summary>
    Public WriteOnly Property CR_Inclusao() As Short
        Set(ByVal vData As Short)
            mvarInclusao = vData
        End Set
    End Property


    Public Property CR_NomeEmpresa() As String
        Get
            CR_NomeEmpresa = mvarEmpNome
        End Get
        Set(ByVal vData As String)
            mvarEmpNome = vData
        End Set
    End Property
    Public Property CR_NroEstacoes() As Short
        Get
            CR_NroEstacoes = mvarNroEstacoes
        End Get
        Set(ByVal vData As Short)
            mvarNroEstacoes = vData
        End Set
    End Property
    Public Property CR_NroLicenca() As Integer
        Get
            CR_NroLicenca = mvarNrolicenca
        End Get
        Set(ByVal vData As Integer)
            mvarNrolicenca = vData
        End Set
    End Property
    Public Property CR_NroModulo() As Short
        Get
            CR_NroModulo = mvarNroModulo
        End Get
        Set(ByVal vData As Short)
            mvarNroModulo = vData
        End Set
    End Property
    Public Property CR_NroWSAtual() As Short
        Get
            CR_NroWSAtual = mvarNroWSAtual
        End Get
        Set(ByVal vData As Short)
            mvarNroWSAtual = vData
        End Set
    End Property

    ''' <summary>
    ''' The read-only accessors hand back the class fields unchanged and have no setter here.
    ''' </summary>
    Public ReadOnly Property CR_retClasseRef() As String
        Get
            CR_retClasseRef = mvarClasseRef
        End Get
    End Property

    Public ReadOnly Property CR_retMatricula() As Integer
        Get
            CR_retMatricula = mvarNroMatricula
        End Get
    End Property

    Public ReadOnly Property CR_retNomePessoa() As String
        Get
            CR_retNomePessoa = mvarNomePessoa
        End Get
    End Property

    Public ReadOnly Property CR_retTipoPessoa() As String
        Get
            CR_retTipoPessoa = mvarTipoPessoa
        End Get
    End Property

    ''' <summary>
    ''' Fills a combo with module names. At level 0, all 32 entries of CR_vModulo are added in order
    ''' and no ItemData is set. At other levels, only the modules linked to the user's profiles are
    ''' added, and each item's ItemData holds its module number.
    ''' </summary>
    Public Sub CR_s76CarregaModulos(ByRef pCbMod As VBLibrary.VB6ComboBox, pUsrID As String)
        Dim SQL As String
        Dim RsMod As ADODB.Recordset
        Dim i As Short

        On Error GoTo Trata_Erro

        SQL = ""

        If mvarUsrNivel = 0 Then

            'está tudo habilitado, utiliza todos os módulos
            For i = 1 To 32
                Call pCbMod.AddItem(CR_vModulo(i).Nome, -1)
                ' DoEvents lets the interface keep processing messages while the combo is being
                ' filled.
                VBLibrary.VB6Methods.DoEvents6()
            Next
        Else
            'carrega somente os modulos habilitados para o usuários pela empresa
            SQL = "SELECT DISTINCT NroModulo"
            SQL = SQL & " FROM SIS_PERFIL_MODULO"
            SQL = SQL & " WHERE CodPerfil IN"
            SQL = SQL & " (SELECT CodPerfil FROM SIS_USUARIO_PERFIL"
            ' The user ID is uppercased before the comparison, so the match relies on CodUsuario
            ' being stored in uppercase.
            SQL = SQL & " WHERE CodUsuario = '" & UCase(Replace(pUsrID, "'", "''")) & "')"
            SQL = SQL & " ORDER BY NroModulo ASC"
            RsMod = HSIS.BDConexao.Execute(SQL, , 0)

            Do While Not RsMod.EOF
                ' The module number read from the database is used as an index into CR_vModulo. A
                ' number outside the array's bounds raises an error, which goes to Trata_Erro.
                Call pCbMod.AddItem(CR_vModulo(RsMod.Fields("NroModulo").Value).Nome, -1)
                pCbMod.ItemData(pCbMod.NewIndex) = RsMod.Fields("NroModulo").Value
                RsMod.MoveNext()
                VBLibrary.VB6Methods.DoEvents6()
            Loop
        End If

Fim:
        If RsMod Is Nothing = False Then
            RsMod.Close()
        End If
        RsMod = Nothing
        Exit Sub

Trata_Erro:
        ' The error is shown with style 16, and the routine then always falls through to the
        ' cleanup block.
        i = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Carrega Módulos", 0)
        Resume Fim

    End Sub

    ''' <summary>
    ''' Adds each phase type as "Codigo - Denominacao", in code order, to the list passed in.
    ''' </summary>
    Public Sub CR_sCarregaFasesProcTtrab(ByRef pLstTpFase As VBLibrary.VB6ListBox)
        'Carrega as Fases de Acompanhamento dos Processos Trabalhistas
        Dim SQL As String
        Dim RsProc As ADODB.Recordset
        Dim i As Short

        SQL = ""

        On Error GoTo Trata_Erro

        SQL = "SELECT * FROM CPJ_TIPO_FASE ORDER BY Codigo"
        RsProc = HSIS.BDConexao.Execute(SQL, , 0)
        If Not RsProc.EOF Then
            Do While Not RsProc.EOF
                pLstTpFase.AddItem(RsProc.Fields("Codigo").Value & " - " & RsProc.Fields("Denominacao").Value, -1)
                RsProc.MoveNext()
            Loop
        End If

Fim:
        If RsProc Is Nothing = False Then
            RsProc.Close()
        End If
        RsProc = Nothing
        SQL = ""
        Exit Sub
Trata_Erro:
        ' The value returned by the handler chooses what happens next. A value of 4 retries the
        ' failing line, 5 continues with the next line, and anything else goes to cleanup.
        i = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Carga Fases Proc. Trabalhistas")
        Select Case i
            Case 4
                Resume
            Case 5
                Resume Next
        End Select
        Resume Fim
    End Sub

    ''' <summary>
    ''' Fills a late-bound combo with enabled branches, meaning filHabilitado is 0 or null. Each
    ''' item's ItemData holds the branch number.
    ''' </summary>
    Public Sub CR_sCarregaFiliais(ByRef pCbFil As Object, pModo As Short)
        'pModo 1 = somente codigo, com a opcao TODAS.
        'pModo 2 = com codigo e nome.
        'pModo 3 = com codigo e nome, com a opcao TODAS.

        On Error Resume Next

        Dim SQL As String
        Dim RsFil As ADODB.Recordset
        Dim ObtemTodas As Boolean

        ' Because of On Error Resume Next, errors do not jump anywhere. Only the Execute call is
        ' checked explicitly.
        SQL = ""

        ' Level 0 users, and restricted users whose mvarTipoRestricao is below 2, get every
        ' enabled branch of the company. Everyone else gets only the branches linked to their
        ' profiles.
        If mvarUsrNivel = 0 Or (mvarUsrNivel > 0 And mvarTipoRestricao < 2) Then
            SQL = "SELECT filNroFilial, filNomeFilial FROM FILIAL"
            SQL = SQL & " WHERE filCodEmpresa = '" & Replace(mvarCodEmpresa, "'", "''") & "'"
            SQL = SQL & " AND (filHabilitado = 0 OR filHabilitado Is Null) "
            ' The "TODAS" entry is offered only when the full branch list is loaded, so a
            ' profile-limited user cannot pick all branches.
            ObtemTodas = True
        Else
            SQL = "SELECT DISTINCT filNroFilial, filNomeFilial "
            SQL = SQL & " FROM SIS_PERFIL_FILIAL, FILIAL"
            SQL = SQL & " WHERE CodEmpresa = filCodEmpresa"
            SQL = SQL & " AND NroFilial = filNroFilial"
            SQL = SQL & " AND CodEmpresa = '" & Replace(mvarCodEmpresa, "'", "''") & "'"
            SQL = SQL & " AND (filHabilitado = 0 OR filHabilitado Is Null) "
            SQL = SQL & " AND CodPerfil IN"
            SQL = SQL & " (SELECT CodPerfil FROM SIS_USUARIO_PERFIL"
            SQL = SQL & " WHERE CodUsuario = '" & UCase(Replace(mvarUsrNome, "'", "''")) & "')"
            ObtemTodas = False
        End If

        SQL = SQL & " ORDER BY filNroFilial ASC"

        ' Clearing Err first means the test below reflects only the Execute call.
        Err.Clear()
        RsFil = HSIS.BDConexao.Execute(SQL, , 0)
        If Err.Number <> 0 Then
            Call oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Carrega Filiais")
            Exit Sub
        End If

        ' An empty result shows message 149, and the combo is left untouched.
        If RsFil.EOF Then
            Call oErr.CR_Msg(149, 16, "Filiais")
        Else
            If (pModo = 1 Or pModo = 3) And ObtemTodas Then
                pCbFil.AddItem("TODAS")
                ' An ItemData of 0 marks "TODAS", as opposed to real branch numbers, for modes 1
                ' and 3.
                pCbFil.ItemData(pCbFil.NewIndex) = 0
            End If

            Do While Not RsFil.EOF
                If pModo = 2 Or pModo = 3 Then
                    ' The branch number goes through CR_fAjustaDireita with width 4 and fill "0".
                    ' Modes 2 and 3 add the branch name after the number.
                    pCbFil.AddItem(oLib.CR_fAjustaDireita(RsFil.Fields("FilNroFilial").Value, 4, "0") & " - " & RsFil.Fields("filNomeFilial").Value)
                Else
                    pCbFil.AddItem(oLib.CR_fAjustaDireita(RsFil.Fields("FilNroFilial").Value, 4, "0"))
                End If
                pCbFil.ItemData(pCbFil.NewIndex) = RsFil.Fields("FilNroFilial").Value
                RsFil.MoveNext()
            Loop
            ' Selects the first item, which is "TODAS" when it was added and otherwise the lowest
            ' branch number.
            pCbFil.ListIndex = 0
        End If

        ' Closed on the normal path. A failed Execute has already left the routine through the
        ' Exit Sub above.
        If RsFil Is Nothing = False Then
            RsFil.Close()
        End If
        RsFil = Nothing

    End Sub

End Class
