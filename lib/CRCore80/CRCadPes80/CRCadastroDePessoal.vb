' Loads one person's registration data from several tables into one in-memory column map and
' exposes each column as a read-only property. A caller sets the connection name, the company and
' the person code, then calls CR_BuscaDadosPessoais and/or CR_BuscaDadosFuncionais. Each of those
' methods first clears its own column prefixes from the shared map, then copies the first matching
' row of each table into it, and sets CR_oRetorno. The properties read the map through Campo,
' which looks names up ignoring case and returns Nothing both for NULL columns and for columns
' never read. The connection is opened on the first read if it is not already open, and every
' later query reuses it.
Namespace CRCadPes80

    ''' <summary>
    ''' Personnel record of one person (oCadPes): CR_BuscaDadosPessoais reads its MATRICULA_EXTERNA
    ''' row in company CR_EEMCodEmpresa (properties CR_EEM*, columns mte*), PESSOA_PESS (CR_PES*,
    ''' pes*) and PESSOA_FISICA (CR_PFI*, pfi*); CR_BuscaDadosFuncionais reads PESSOA_FIS_FUNC
    ''' (CR_PFF*, pff*) and PESSOA_FUNC (CR_PFU*, pfu*). A NULL column reads as Nothing.
    ''' CR_oRetorno: 0 read, 1 person not found, 2 failure.
    ''' </summary>
    Public Class CRCadastroDePessoal

        ''' <summary>
        ''' Cached connection shared by every LeLinha call. CR_Conecta sets it, whether the caller
        ''' calls it directly or LeLinha calls it on the first read, and resets it to Nothing when
        ''' opening fails.
        ''' </summary>
        Private mConexao As ADODB.Connection
        ''' <summary>
        ''' Maps each column name to its value for every row read so far, across all five tables.
        ''' The case-insensitive comparer lets a property ask for "pffESMatrESocial" and still match
        ''' a column returned as "PFFESMATRESOCIAL". Values are stored exactly as the recordset
        ''' returns them, DBNull included, and Campo converts DBNull. If two tables return a column
        ''' with the same name, the table read later overwrites the earlier value.
        ''' </summary>
        Private ReadOnly mCampos As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

        Public Property CR_iDBClasse As Short
        Public Property CR_iDBConectStr As String = ""
        ''' <summary>Set True by every caller: the person is a natural person (PESSOA_FISICA is read).</summary>
        Public Property CR_iPessoaFisica As Boolean
        ''' <summary>
        ''' Company half of the MATRICULA_EXTERNA key. Only CR_BuscaDadosPessoais uses it; the other
        ''' tables are looked up by person code alone.
        ''' </summary>
        Public Property CR_EEMCodEmpresa As String = ""
        ''' <summary>
        ''' Person code used as the key of every query. It stays at 0 until the caller sets it.
        ''' </summary>
        Public Property CR_EEMCodPessoa As Integer
        ''' <summary>
        ''' Its backing field _CR_oRetorno is written only by the two Busca methods. Before either
        ''' has run it reads 0, the same value as a successful read. After both have run it reflects
        ''' only the last one.
        ''' </summary>
        Public ReadOnly Property CR_oRetorno As Short

        ''' <summary>Opens the connection named by CR_iDBConectStr; False when it cannot be opened.</summary>
        Public Function CR_Conecta() As Boolean
            ' Any failure from the connection helper is caught here, so callers get a Boolean
            ' rather than an exception.
            Try
                mConexao = CRLibFAD80.modAcessoDados.Conexao(CR_iDBConectStr)
                ' True means only that the helper returned without an exception; the connection is
                ' then kept in mConexao for every later query.
                Return True
            Catch ex As Exception
                ' Clearing the cached connection makes the next LeLinha try to open it again
                ' rather than reuse the old object.
                mConexao = Nothing
                Return False
            End Try
        End Function

        ''' <summary>Reads one row into the fields; False when the table has no row for the key.</summary>
        Private Function LeLinha(ByVal pSQL As String, ByVal ParamArray pValores As Object()) As Boolean
            ' The result of CR_Conecta is not checked here. If the query then fails, the exception
            ' leaves LeLinha and is caught by the calling Busca method, which sets CR_oRetorno to
            ' 2.
            If mConexao Is Nothing Then CR_Conecta()
            ' The ? placeholders in pSQL are matched in order with pValores, so each query passes
            ' its key values in the same order as its placeholders.
            Dim oRs As ADODB.Recordset = CRLibFAD80.modAcessoDados.Consulta(mConexao, pSQL, pValores)
            ' Only the current, first row is copied; further rows for the same key are never
            ' visited. On EOF the map is left untouched, so after Limpa that table's columns read
            ' as Nothing.
            Dim bAchou As Boolean = Not oRs.EOF
            If bAchou Then
                For i As Integer = 0 To oRs.Fields.Count - 1
                    ' Indexer assignment adds a new key or replaces an existing one, so reading
                    ' the same table for another person overwrites the previous values column by
                    ' column.
                    mCampos(oRs.Fields(i).Name) = oRs.Fields(i).Value
                Next
            End If
            ' Closed as soon as the values are copied; the properties read only the map and never
            ' need the recordset again.
            oRs.Close()
            ' Tells the caller whether the key matched a row; the Busca methods combine these
            ' flags into CR_oRetorno.
            Return bAchou
        End Function

        ''' <summary>
        ''' Removes every key that starts with any of the given prefixes, ignoring case, so values
        ''' from a person loaded earlier cannot survive a read that finds no row. For example, load
        ''' person 10, then ask for person 20, who has no PESSOA_FISICA row: the pfi* properties
        ''' return Nothing rather than person 10's data.
        ''' </summary>
        Private Sub Limpa(ByVal ParamArray pPrefixos As String())
            ' The keys are copied into a new list first, because removing entries from a
            ' Dictionary while enumerating its live Keys collection throws
            ' InvalidOperationException. A key that matches two prefixes is removed on the first
            ' match; the second Remove finds nothing and returns False.
            For Each k As String In New List(Of String)(mCampos.Keys)
                For Each p As String In pPrefixos
                    If k.StartsWith(p, StringComparison.OrdinalIgnoreCase) Then mCampos.Remove(k)
                Next
            Next
        End Sub

        Public Sub CR_BuscaDadosPessoais()
            Try
                ' Clears only the three prefixes this method reloads, so pff* and pfu* columns
                ' from an earlier CR_BuscaDadosFuncionais call stay available.
                Limpa("mte", "pes", "pfi")
                ' The "" & turns a Nothing company code into an empty string before it is sent as
                ' a parameter.
                Dim bAchou As Boolean = LeLinha("SELECT * FROM MATRICULA_EXTERNA WHERE mteCodEmpresa = ? AND mteCodPessoa = ?", "" & CR_EEMCodEmpresa, CR_EEMCodPessoa)
                ' LeLinha is placed before AndAlso so it always runs. With bAchou first, a missing
                ' MATRICULA_EXTERNA row would short-circuit the expression and PESSOA_PESS would
                ' not be loaded. The result is True only when both rows exist: a MATRICULA_EXTERNA
                ' row without a PESSOA_PESS row gives False, so CR_oRetorno becomes 1.
                bAchou = LeLinha("SELECT * FROM PESSOA_PESS WHERE pesCodPessoa = ?", CR_EEMCodPessoa) AndAlso bAchou
                ' The PESSOA_FISICA result is ignored. A missing row leaves the pfi* properties as
                ' Nothing but does not change CR_oRetorno. With CR_iPessoaFisica False the table
                ' is not read at all, yet its columns were still cleared above.
                If CR_iPessoaFisica Then LeLinha("SELECT * FROM PESSOA_FISICA WHERE pfiCodPessoa = ?", CR_EEMCodPessoa)
                ' 0S and 1S are Short literals, which match the type of CR_oRetorno.
                _CR_oRetorno = If(bAchou, 0S, 1S)
            Catch ex As Exception
                ' Columns copied before the failure stay in the map, so some properties may hold
                ' values for this person while others are Nothing. Check CR_oRetorno before using
                ' any of them.
                _CR_oRetorno = 2
            End Try
        End Sub

        ''' <summary>
        ''' Reads the employment tables by person code only, not by company. It can run before or
        ''' after CR_BuscaDadosPessoais, and each method leaves the other's columns in place.
        ''' </summary>
        Public Sub CR_BuscaDadosFuncionais()
            Try
                Limpa("pff", "pfu")
                ' Only the PESSOA_FIS_FUNC row decides the result: a found row gives 0 and a
                ' missing row gives 1, whatever PESSOA_FUNC holds.
                Dim bAchou As Boolean = LeLinha("SELECT * FROM PESSOA_FIS_FUNC WHERE pffCodPessoa = ?", CR_EEMCodPessoa)
                ' A missing PESSOA_FUNC row leaves the pfu* properties as Nothing without
                ' affecting CR_oRetorno.
                LeLinha("SELECT * FROM PESSOA_FUNC WHERE pfuCodPessoa = ?", CR_EEMCodPessoa)
                _CR_oRetorno = If(bAchou, 0S, 1S)
            Catch ex As Exception
                _CR_oRetorno = 2
            End Try
        End Sub

        ''' <summary>Value of the first of the columns that was read; Nothing when NULL or not read.</summary>
        Private Function Campo(ByVal ParamArray pColunas As String()) As Object
            ' TryGetValue resets v on each miss, so nothing carries over from one name to the
            ' next.
            Dim v As Object = Nothing
            For Each c As String In pColunas
                ' The first name present in the map wins, even when its value is NULL; a later
                ' name is tried only when the earlier column was never read. For example,
                ' Campo("pfiDataNascim", "pfiDataNascimento") returns Nothing for a NULL
                ' pfiDataNascim without looking at pfiDataNascimento.
                If mCampos.TryGetValue(c, v) Then Return If(IsDBNull(v), Nothing, v)
            Next
            ' Reached when none of the names was read: the table has no such column, the row was
            ' missing, or the Busca method for that table has not been called.
            Return Nothing
        End Function

        '---------------------------------------------------------------- columns read

        Public ReadOnly Property CR_EEMNomeExtenso As Object
            Get
                ' Every property below follows this pattern: a read-only pass-through to Campo,
                ' typed Object. A caller gets the provider's value type or Nothing and must check
                ' and convert it. A property returns data only after the Busca method that reads
                ' its table has run: mte*, pes* and pfi* after CR_BuscaDadosPessoais, pff* and
                ' pfu* after CR_BuscaDadosFuncionais.
                Return Campo("mteNomeExtenso")
            End Get
        End Property

        Public ReadOnly Property CR_EEMNroFilial As Object
            Get
                ' The mte* values exist only after CR_BuscaDadosPessoais has found a
                ' MATRICULA_EXTERNA row for the company and person pair.
                Return Campo("mteNroFilial")
            End Get
        End Property

        Public ReadOnly Property CR_EEMNroMatricula As Object
            Get
                ' Accepts two column names. mteNroMatrExterno is used whenever the query returned
                ' that column, and mteNroMatricula only when it did not.
                Return Campo("mteNroMatrExterno", "mteNroMatricula")
            End Get
        End Property

        Public ReadOnly Property CR_PESESEndCodMunicipio As Object
            Get
                ' The pes* columns come from PESSOA_PESS, which is read every time
                ' CR_BuscaDadosPessoais runs, whatever the value of CR_iPessoaFisica.
                Return Campo("pesESEndCodMunicipio")
            End Get
        End Property

        Public ReadOnly Property CR_PESESEndTpLogradouro As Object
            Get
                Return Campo("pesESEndTpLogradouro")
            End Get
        End Property

        Public ReadOnly Property CR_PESESExtBairro As Object
            Get
                Return Campo("pesESExtBairro")
            End Get
        End Property

        Public ReadOnly Property CR_PESESExtCodPostal As Object
            Get
                Return Campo("pesESExtCodPostal")
            End Get
        End Property

        Public ReadOnly Property CR_PESESExtComplemento As Object
            Get
                Return Campo("pesESExtComplemento")
            End Get
        End Property

        Public ReadOnly Property CR_PESESExtDescLogradouro As Object
            Get
                Return Campo("pesESExtDescLogradouro")
            End Get
        End Property

        Public ReadOnly Property CR_PESESExtNomeCidade As Object
            Get
                Return Campo("pesESExtNomeCidade")
            End Get
        End Property

        Public ReadOnly Property CR_PESESExtNrLogradouro As Object
            Get
                Return Campo("pesESExtNrLogradouro")
            End Get
        End Property

        Public ReadOnly Property CR_PESESExtPaisResidencia As Object
            Get
                Return Campo("pesESExtPaisResidencia")
            End Get
        End Property

        Public ReadOnly Property CR_PESESResidExterior As Object
            Get
                Return Campo("pesESResidExterior")
            End Get
        End Property

        Public ReadOnly Property CR_PESEmail As Object
            Get
                ' Returns Nothing both for a NULL column and for a person without a PESSOA_PESS
                ' row; a CR_oRetorno of 1 is the only sign of which case it is.
                Return Campo("pesEmail")
            End Get
        End Property

        Public ReadOnly Property CR_PESEndBairro As Object
            Get
                Return Campo("pesEndBairro")
            End Get
        End Property

        Public ReadOnly Property CR_PESEndCEP As Object
            Get
                Return Campo("pesEndCEP")
            End Get
        End Property

        Public ReadOnly Property CR_PESEndComplem As Object
            Get
                Return Campo("pesEndComplem")
            End Get
        End Property

        Public ReadOnly Property CR_PESEndEstado As Object
            Get
                Return Campo("pesEndEstado")
            End Get
        End Property

        Public ReadOnly Property CR_PESEndNumero As Object
            Get
                Return Campo("pesEndNumero")
            End Get
        End Property

        Public ReadOnly Property CR_PESEndRua As Object
            Get
                Return Campo("pesEndRua")
            End Get
        End Property

        Public ReadOnly Property CR_PESTelCelular As Object
            Get
                Return Campo("pesTelCelular")
            End Get
        End Property

        Public ReadOnly Property CR_PESTelefone As Object
            Get
                Return Campo("pesTelefone")
            End Get
        End Property

        Public ReadOnly Property CR_PESTipoPessoa As Object
            Get
                Return Campo("pesTipoPessoa")
            End Get
        End Property

        Public ReadOnly Property CR_PFFCodCargo As Object
            Get
                ' The pff* values come from PESSOA_FIS_FUNC and are Nothing until
                ' CR_BuscaDadosFuncionais has run for the current CR_EEMCodPessoa.
                Return Campo("pffCodCargo")
            End Get
        End Property

        Public ReadOnly Property CR_PFFCodHorario As Object
            Get
                Return Campo("pffCodHorario")
            End Get
        End Property

        Public ReadOnly Property CR_PFFCodSindicato As Object
            Get
                Return Campo("pffCodSindicato")
            End Get
        End Property

        ''' <summary>
        ''' A NULL date comes back as Nothing, not as DBNull or a default date, so one IsNothing
        ''' test covers both a NULL column and a column that was never read.
        ''' </summary>
        Public ReadOnly Property CR_PFFDtRescisao As Object
            Get
                Return Campo("pffDtRescisao")
            End Get
        End Property

        Public ReadOnly Property CR_PFFESAdmissaoCedente As Object
            Get
                Return Campo("pffESAdmissaoCedente")
            End Get
        End Property

        Public ReadOnly Property CR_PFFESCECategOrigem As Object
            Get
                Return Campo("pffESCECategOrigem")
            End Get
        End Property

        Public ReadOnly Property CR_PFFESCNPJCedente As Object
            Get
                Return Campo("pffESCNPJCedente")
            End Get
        End Property

        Public ReadOnly Property CR_PFFESCNPJEmpregadorAnterior As Object
            Get
                Return Campo("pffESCNPJEmpregadorAnterior")
            End Get
        End Property

        Public ReadOnly Property CR_PFFESDtExercicio As Object
            Get
                Return Campo("pffESDtExercicio")
            End Get
        End Property

        Public ReadOnly Property CR_PFFESDtNomeacao As Object
            Get
                Return Campo("pffESDtNomeacao")
            End Get
        End Property

        Public ReadOnly Property CR_PFFESDtPosse As Object
            Get
                Return Campo("pffESDtPosse")
            End Get
        End Property

        Public ReadOnly Property CR_PFFESESAreaAtuacao As Object
            Get
                Return Campo("pffESESAreaAtuacao")
            End Get
        End Property

        Public ReadOnly Property CR_PFFESESCodAgenteIntegracao As Object
            Get
                Return Campo("pffESESCodAgenteIntegracao")
            End Get
        End Property

        Public ReadOnly Property CR_PFFESESCodInstEnsino As Object
            Get
                Return Campo("pffESESCodInstEnsino")
            End Get
        End Property

        Public ReadOnly Property CR_PFFESESCoordEstagioCPF As Object
            Get
                Return Campo("pffESESCoordEstagioCPF")
            End Get
        End Property

        Public ReadOnly Property CR_PFFESESCoordEstagioNome As Object
            Get
                Return Campo("pffESESCoordEstagioNome")
            End Get
        End Property

        Public ReadOnly Property CR_PFFESESDtPrevistaTermino As Object
            Get
                Return Campo("pffESESDtPrevistaTermino")
            End Get
        End Property

        Public ReadOnly Property CR_PFFESESNatEstagio As Object
            Get
                Return Campo("pffESESNatEstagio")
            End Get
        End Property

        Public ReadOnly Property CR_PFFESESNivEstagio As Object
            Get
                Return Campo("pffESESNivEstagio")
            End Get
        End Property

        Public ReadOnly Property CR_PFFESESNrApolice As Object
            Get
                Return Campo("pffESESNrApolice")
            End Get
        End Property

        ''' <summary>
        ''' Numeric columns are returned as the recordset delivers them, with no conversion or
        ''' rounding here, so any arithmetic needs an explicit conversion by the caller.
        ''' </summary>
        Public ReadOnly Property CR_PFFESESVlrBolsa As Object
            Get
                Return Campo("pffESESVlrBolsa")
            End Get
        End Property

        Public ReadOnly Property CR_PFFESIndAdmissao As Object
            Get
                Return Campo("pffESIndAdmissao")
            End Get
        End Property

        Public ReadOnly Property CR_PFFESIndPrimeiroEmprego As Object
            Get
                Return Campo("pffESIndPrimeiroEmprego")
            End Get
        End Property

        Public ReadOnly Property CR_PFFESIndProvim As Object
            Get
                Return Campo("pffESIndProvim")
            End Get
        End Property

        Public ReadOnly Property CR_PFFESInfoOnusCedente As Object
            Get
                Return Campo("pffESInfoOnusCedente")
            End Get
        End Property

        Public ReadOnly Property CR_PFFESInicioVinculo As Object
            Get
                Return Campo("pffESInicioVinculo")
            End Get
        End Property

        Public ReadOnly Property CR_PFFESMSCNPJOrigem As Object
            Get
                Return Campo("pffESMSCNPJOrigem")
            End Get
        End Property

        Public ReadOnly Property CR_PFFESMSCategOrigem As Object
            Get
                Return Campo("pffESMSCategOrigem")
            End Get
        End Property

        Public ReadOnly Property CR_PFFESMSDtAdmissaoOrigem As Object
            Get
                Return Campo("pffESMSDtAdmissaoOrigem")
            End Get
        End Property

        Public ReadOnly Property CR_PFFESMSMatricOrigem As Object
            Get
                Return Campo("pffESMSMatricOrigem")
            End Get
        End Property

        Public ReadOnly Property CR_PFFESMatriculaAnterior As Object
            Get
                Return Campo("pffESMatriculaAnterior")
            End Get
        End Property

        Public ReadOnly Property CR_PFFESMatriculaCedente As Object
            Get
                Return Campo("pffESMatriculaCedente")
            End Get
        End Property

        Public ReadOnly Property CR_PFFESNatAtividade As Object
            Get
                Return Campo("pffESNatAtividade")
            End Get
        End Property

        Public ReadOnly Property CR_PFFESObsVincAnterior As Object
            Get
                Return Campo("pffESObsVincAnterior")
            End Get
        End Property

        Public ReadOnly Property CR_PFFESProcJud As Object
            Get
                Return Campo("pffESProcJud")
            End Get
        End Property

        Public ReadOnly Property CR_PFFESProcJudCSind As Object
            Get
                Return Campo("pffESProcJudCSind")
            End Get
        End Property

        Public ReadOnly Property CR_PFFESProcJudCSindNro As Object
            Get
                Return Campo("pffESProcJudCSindNro")
            End Get
        End Property

        Public ReadOnly Property CR_PFFESProcJudFGTS As Object
            Get
                Return Campo("pffESProcJudFGTS")
            End Get
        End Property

        Public ReadOnly Property CR_PFFESProcJudFGTSNro As Object
            Get
                Return Campo("pffESProcJudFGTSNro")
            End Get
        End Property

        Public ReadOnly Property CR_PFFESProcJudINSS As Object
            Get
                Return Campo("pffESProcJudINSS")
            End Get
        End Property

        Public ReadOnly Property CR_PFFESProcJudINSSNro As Object
            Get
                Return Campo("pffESProcJudINSSNro")
            End Get
        End Property

        Public ReadOnly Property CR_PFFESProcJudIRRF As Object
            Get
                Return Campo("pffESProcJudIRRF")
            End Get
        End Property

        Public ReadOnly Property CR_PFFESProcJudIRRFNro As Object
            Get
                Return Campo("pffESProcJudIRRFNro")
            End Get
        End Property

        Public ReadOnly Property CR_PFFESReintDtEfeito As Object
            Get
                Return Campo("pffESReintDtEfeito")
            End Get
        End Property

        Public ReadOnly Property CR_PFFESReintDtEfeitoRetorno As Object
            Get
                Return Campo("pffESReintDtEfeitoRetorno")
            End Get
        End Property

        Public ReadOnly Property CR_PFFESReintNrLeiAnistia As Object
            Get
                Return Campo("pffESReintNrLeiAnistia")
            End Get
        End Property

        Public ReadOnly Property CR_PFFESReintNrProcesso As Object
            Get
                Return Campo("pffESReintNrProcesso")
            End Get
        End Property

        Public ReadOnly Property CR_PFFESReintPagtoJuizo As Object
            Get
                Return Campo("pffESReintPagtoJuizo")
            End Get
        End Property

        Public ReadOnly Property CR_PFFESReintTipo As Object
            Get
                Return Campo("pffESReintTipo")
            End Get
        End Property

        Public ReadOnly Property CR_PFFESTpAdmissao As Object
            Get
                Return Campo("pffESTpAdmissao")
            End Get
        End Property

        Public ReadOnly Property CR_PFFESTpProvim As Object
            Get
                Return Campo("pffESTpProvim")
            End Get
        End Property

        Public ReadOnly Property CR_PFFESTpRegimeJor As Object
            Get
                Return Campo("pffESTpRegimeJor")
            End Get
        End Property

        Public ReadOnly Property CR_PFFESTpRegimePrev As Object
            Get
                Return Campo("pffESTpRegimePrev")
            End Get
        End Property

        Public ReadOnly Property CR_PFFESTpRegimeTrab As Object
            Get
                Return Campo("pffESTpRegimeTrab")
            End Get
        End Property

        Public ReadOnly Property CR_PFFESUnidSalVariavel As Object
            Get
                Return Campo("pffESUnidSalVariavel")
            End Get
        End Property

        Public ReadOnly Property CR_PFFEScpfSubstituido As Object
            Get
                Return Campo("pffEScpfSubstituido")
            End Get
        End Property

        Public ReadOnly Property CR_PFFESmatricTrabSubstituido As Object
            Get
                Return Campo("pffESmatricTrabSubstituido")
            End Get
        End Property

        Public ReadOnly Property CR_PFFESmotivoContratacao As Object
            Get
                Return Campo("pffESmotivoContratacao")
            End Get
        End Property

        Public ReadOnly Property CR_PFFEStrabAposentado As Object
            Get
                Return Campo("pffEStrabAposentado")
            End Get
        End Property

        Public ReadOnly Property CR_PFFFGTSDataOpcao As Object
            Get
                Return Campo("pffFGTSDataOpcao")
            End Get
        End Property

        Public ReadOnly Property CR_PFFNroRegistro As Object
            Get
                Return Campo("pffNroRegistro")
            End Get
        End Property

        Public ReadOnly Property CR_PFFRacaCor As Object
            Get
                Return Campo("pffRacaCor")
            End Get
        End Property

        ''' <summary>
        ''' Like the other numeric values, handle Nothing before converting it.
        ''' </summary>
        Public ReadOnly Property CR_PFFValorSalario As Object
            Get
                Return Campo("pffValorSalario")
            End Get
        End Property

        Public ReadOnly Property CR_PFICNHCategoria As Object
            Get
                ' The pfi* properties are filled only when CR_iPessoaFisica was True during
                ' CR_BuscaDadosPessoais and PESSOA_FISICA had a row for the person.
                Return Campo("pfiCNHCategoria")
            End Get
        End Property

        Public ReadOnly Property CR_PFICNHDataVencimento As Object
            Get
                Return Campo("pfiCNHDataVencimento")
            End Get
        End Property

        Public ReadOnly Property CR_PFICNHNumero As Object
            Get
                Return Campo("pfiCNHNumero")
            End Get
        End Property

        Public ReadOnly Property CR_PFICPFNumeroDigito As Object
            Get
                Return Campo("pfiCPFNumeroDigito")
            End Get
        End Property

        Public ReadOnly Property CR_PFICTPSEstado As Object
            Get
                Return Campo("pfiCTPSEstado")
            End Get
        End Property

        Public ReadOnly Property CR_PFICTPSNumero As Object
            Get
                Return Campo("pfiCTPSNumero")
            End Get
        End Property

        Public ReadOnly Property CR_PFICTPSSerie As Object
            Get
                Return Campo("pfiCTPSSerie")
            End Get
        End Property

        Public ReadOnly Property CR_PFICasadoBrasil As Object
            Get
                Return Campo("pfiCasadoBrasil")
            End Get
        End Property

        Public ReadOnly Property CR_PFIDIDataEmissao As Object
            Get
                ' Accepts pfiDIDtEmissao or pfiDIDataEmissao, in that order of preference, so the
                ' property works whichever of the two column names the PESSOA_FISICA table holds.
                Return Campo("pfiDIDtEmissao", "pfiDIDataEmissao")
            End Get
        End Property

        Public ReadOnly Property CR_PFIDINumero As Object
            Get
                Return Campo("pfiDINumero")
            End Get
        End Property

        Public ReadOnly Property CR_PFIDIOrgaoEmissor As Object
            Get
                Return Campo("pfiDIOrgaoEmissor")
            End Get
        End Property

        Public ReadOnly Property CR_PFIDataChegada As Object
            Get
                Return Campo("pfiDataChegada")
            End Get
        End Property

        Public ReadOnly Property CR_PFIDataNascimento As Object
            Get
                ' pfiDataNascim is tried first; pfiDataNascimento is used only when the table
                ' returned no pfiDataNascim column.
                Return Campo("pfiDataNascim", "pfiDataNascimento")
            End Get
        End Property

        Public ReadOnly Property CR_PFIESCNHDtExpedicao As Object
            Get
                Return Campo("pfiESCNHDtExpedicao")
            End Get
        End Property

        Public ReadOnly Property CR_PFIESCNHDtPrimHabilitacao As Object
            Get
                Return Campo("pfiESCNHDtPrimHabilitacao")
            End Get
        End Property

        Public ReadOnly Property CR_PFIESCNHEstadoEmissor As Object
            Get
                Return Campo("pfiESCNHEstadoEmissor")
            End Get
        End Property

        Public ReadOnly Property CR_PFIESDeficDeAuditiva As Object
            Get
                Return Campo("pfiESDeficDeAuditiva")
            End Get
        End Property

        Public ReadOnly Property CR_PFIESDeficDeIntelectual As Object
            Get
                Return Campo("pfiESDeficDeIntelectual")
            End Get
        End Property

        Public ReadOnly Property CR_PFIESDeficDeMental As Object
            Get
                Return Campo("pfiESDeficDeMental")
            End Get
        End Property

        Public ReadOnly Property CR_PFIESDeficDeMotora As Object
            Get
                Return Campo("pfiESDeficDeMotora")
            End Get
        End Property

        Public ReadOnly Property CR_PFIESDeficDeVisual As Object
            Get
                Return Campo("pfiESDeficDeVisual")
            End Get
        End Property

        Public ReadOnly Property CR_PFIESDeficObservacao As Object
            Get
                Return Campo("pfiESDeficObservacao")
            End Get
        End Property

        Public ReadOnly Property CR_PFIESDeficReabilitado As Object
            Get
                Return Campo("pfiESDeficReabilitado")
            End Get
        End Property

        Public ReadOnly Property CR_PFIESEstrClassifCond As Object
            Get
                Return Campo("pfiESEstrClassifCond")
            End Get
        End Property

        Public ReadOnly Property CR_PFIESEstrFilhosBr As Object
            Get
                Return Campo("pfiESEstrFilhosBr")
            End Get
        End Property

        Public ReadOnly Property CR_PFIESNascCodMunicipio As Object
            Get
                Return Campo("pfiESNascCodMunicipio")
            End Get
        End Property

        Public ReadOnly Property CR_PFIESNascCodPaisNascto As Object
            Get
                Return Campo("pfiESNascCodPaisNascto")
            End Get
        End Property

        Public ReadOnly Property CR_PFIESOCDtExpedicao As Object
            Get
                Return Campo("pfiESOCDtExpedicao")
            End Get
        End Property

        Public ReadOnly Property CR_PFIESOCDtValidade As Object
            Get
                Return Campo("pfiESOCDtValidade")
            End Get
        End Property

        Public ReadOnly Property CR_PFIESRICDtExpedicao As Object
            Get
                Return Campo("pfiESRICDtExpedicao")
            End Get
        End Property

        Public ReadOnly Property CR_PFIESRICOrgaoEmissor As Object
            Get
                Return Campo("pfiESRICOrgaoEmissor")
            End Get
        End Property

        Public ReadOnly Property CR_PFIESRNEDtExpedicao As Object
            Get
                Return Campo("pfiESRNEDtExpedicao")
            End Get
        End Property

        Public ReadOnly Property CR_PFIESRNEOrgaoEmissor As Object
            Get
                Return Campo("pfiESRNEOrgaoEmissor")
            End Get
        End Property

        Public ReadOnly Property CR_PFIEstadoCivil As Object
            Get
                Return Campo("pfiEstadoCivil")
            End Get
        End Property

        Public ReadOnly Property CR_PFIEstadoNascimento As Object
            Get
                ' Same two-name lookup: pfiEstadoNascim when it was returned, otherwise
                ' pfiEstadoNascimento.
                Return Campo("pfiEstadoNascim", "pfiEstadoNascimento")
            End Get
        End Property

        Public ReadOnly Property CR_PFIEstrangCartNro As Object
            Get
                Return Campo("pfiEstrangCartNro")
            End Get
        End Property

        Public ReadOnly Property CR_PFIGrauInstrucao As Object
            Get
                Return Campo("pfiGrauInstrucao")
            End Get
        End Property

        Public ReadOnly Property CR_PFINacionalidade As Object
            Get
                Return Campo("pfiNacionalidade")
            End Get
        End Property

        Public ReadOnly Property CR_PFINomeMae As Object
            Get
                Return Campo("pfiNomeMae")
            End Get
        End Property

        Public ReadOnly Property CR_PFINomePai As Object
            Get
                Return Campo("pfiNomePai")
            End Get
        End Property

        Public ReadOnly Property CR_PFINroRegIdentCivil As Object
            Get
                Return Campo("pfiNroRegIdentCivil")
            End Get
        End Property

        Public ReadOnly Property CR_PFINroRegProfissional As Object
            Get
                ' pfiNroRegProfis is preferred; pfiNroRegProfissional is read only when the
                ' shorter name is absent from the map.
                Return Campo("pfiNroRegProfis", "pfiNroRegProfissional")
            End Get
        End Property

        Public ReadOnly Property CR_PFIPISNumeroDigito As Object
            Get
                Return Campo("pfiPISNumeroDigito")
            End Get
        End Property

        Public ReadOnly Property CR_PFIProfSiglaConselho As Object
            Get
                ' The property name uses Prof, but the first column tried is
                ' pfiProfisSiglaConselho; pfiProfSiglaConselho is the fallback.
                Return Campo("pfiProfisSiglaConselho", "pfiProfSiglaConselho")
            End Get
        End Property

        Public ReadOnly Property CR_PFISexo As Object
            Get
                Return Campo("pfiSexo")
            End Get
        End Property

        Public ReadOnly Property CR_PFUCodGRPS As Object
            Get
                ' The pfu* values come from PESSOA_FUNC. A missing row leaves them as Nothing even
                ' when CR_oRetorno is 0.
                Return Campo("pfuCodGRPS")
            End Get
        End Property

        Public ReadOnly Property CR_PFUCodLotacao As Object
            Get
                Return Campo("pfuCodLotacao")
            End Get
        End Property

        Public ReadOnly Property CR_PFUDtInicioContrato As Object
            Get
                Return Campo("pfuDtInicioContrato")
            End Get
        End Property

        Public ReadOnly Property CR_PFUDtTermProrrogContr As Object
            Get
                Return Campo("pfuDtTermProrrogContr")
            End Get
        End Property

        ''' <summary>
        ''' Dates from PESSOA_FUNC are returned without conversion; compare them only after checking
        ''' for Nothing.
        ''' </summary>
        Public ReadOnly Property CR_PFUDtTerminoContrato As Object
            Get
                Return Campo("pfuDtTerminoContrato")
            End Get
        End Property

        Public ReadOnly Property CR_PFUESCodCateg As Object
            Get
                Return Campo("pfuESCodCateg")
            End Get
        End Property

        Public ReadOnly Property CR_PFUObservacao As Object
            Get
                Return Campo("pfuObservacao")
            End Get
        End Property

        Public ReadOnly Property CR_PFUTipoContrato As Object
            Get
                Return Campo("pfuTipoContrato")
            End Get
        End Property

        Public ReadOnly Property CR_PFUTipoSalario As Object
            Get
                Return Campo("pfuTipoSalario")
            End Get
        End Property

        Public ReadOnly Property CR_pffESDtIngrCarreira As Object
            Get
                ' The lower-case pff in these property names has no effect on the lookup, because
                ' the map compares keys ignoring case.
                Return Campo("pffESDtIngrCarreira")
            End Get
        End Property

        Public ReadOnly Property CR_pffESJustifContr As Object
            Get
                Return Campo("pffESJustifContr")
            End Get
        End Property

        Public ReadOnly Property CR_pffESMatrESocial As Object
            Get
                Return Campo("pffESMatrESocial")
            End Get
        End Property

        Public ReadOnly Property CR_pffESMatrESocialTx As Object
            Get
                Return Campo("pffESMatrESocialTx")
            End Get
        End Property

        Public ReadOnly Property CR_pffESNrInscrEstabVinc As Object
            Get
                Return Campo("pffESNrInscrEstabVinc")
            End Get
        End Property

        Public ReadOnly Property CR_pffESTAprdNrInscr As Object
            Get
                Return Campo("pffESTAprdNrInscr")
            End Get
        End Property

        Public ReadOnly Property CR_pffESTAprdTpInscr As Object
            Get
                Return Campo("pffESTAprdTpInscr")
            End Get
        End Property

        Public ReadOnly Property CR_pffESTTpPlanRP As Object
            Get
                Return Campo("pffESTTpPlanRP")
            End Get
        End Property

        Public ReadOnly Property CR_pffESTipoInclContrato As Object
            Get
                Return Campo("pffESTipoInclContrato")
            End Get
        End Property

        Public ReadOnly Property CR_pffESTpInscrEstabVinc As Object
            Get
                Return Campo("pffESTpInscrEstabVinc")
            End Get
        End Property

        Public ReadOnly Property CR_pfiNomeSocial As Object
            Get
                ' Read from PESSOA_FISICA like the other pfi* properties, so it also depends on
                ' CR_iPessoaFisica being True when CR_BuscaDadosPessoais ran.
                Return Campo("pfiNomeSocial")
            End Get
        End Property

    End Class

End Namespace
