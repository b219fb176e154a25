' Reads and writes the time-record tables (CPA_AFD_TR1 to TR9, CPA_AFDT_TR2, CPA_ACJEF_TR2/TR3,
' WEB_CPA_AFD_TR3 and CPA_AFDT_MOTIVO) through an ADODB connection, and writes two fixed-width
' text files from them. Callers first set BDConexao and BDClasse, then Competencia,
' DataInicio/DataFim and, for ACJEF, CodEmpresa. Apart from the two file generators, the database
' methods raise 1002 without a connection and 1020 when BDClasse is -1, and those working in the
' class's competência raise 535 while it is 0. Most query text carries %, @ and $[...] markers,
' goes through oSQL.CR_Traduz and runs as CR_SQLGerado, with error 1019 when translation fails.
' ACJEFGeraArquivo first rebuilds the ACJEF tables through sACJEFGeraTR2 and sACJEFGeraTR3, which
' saves each day with ACJEFGravaTR3, and only then prints the file.
Option Strict Off
Option Explicit On

Imports ADODB
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports CRCalUnv80
Imports CRCfgMgr80
Imports CRChkVer80
Imports CRRelMgr80
Imports CR_URLCheck
Imports System.Management
Imports CRCalUnv80.CRCalendario
Imports CRCfgMgr80.CRConfiguracao

Friend Class o77AFDGerenciador

    ''' <summary>
    ''' Prefix put before the method name in the Source argument of the class's Err.Raise calls, so
    ''' a raised error tells which method of this class failed.
    ''' </summary>
    Private Const ctObj As String = "o77AFDGerenciador:"

    ''' <summary>
    ''' Passed as the fourth Err.Raise argument, which Visual Basic takes as the HelpFile of the
    ''' raised error.
    ''' </summary>
    Private Const ctErr As String = "MITADEX"

    ''' <summary>
    ''' Connection used for nearly all reads and writes; the checked methods raise 1002 while it is
    ''' Nothing. BuscaMarcacoes and BuscaMarcacoesPendentes look up the PIS through HSIS.BDConexao
    ''' instead, then read markings through this one.
    ''' </summary>
    Private mCnx As ADODB.Connection
    ''' <summary>
    ''' Recordset shared by BuscaMarcacoes, BuscaMarcacoesPendentes and BuscaOcorrencias: each
    ''' resets it, fills it from Execute, walks it and closes it. Their loops call DoEvents6, so a
    ''' second of these calls on the same instance must not start while one is still walking it.
    ''' </summary>
    Private mDset As ADODB.Recordset
    Private mOrdemSet As Short

    ''' <summary>
    ''' Database class set through BDClasse; -1 makes the checked methods raise 1020. A Short field
    ''' starts at 0, so that check fires only after -1 has been assigned.
    ''' </summary>
    Private mTipoBanco As Short

    ''' <summary>
    ''' Company code read only by sACJEFGeraTR3 to filter EMPRESA_DESCRITOR; the file headers take
    ''' the company from HSIS.CodEmpresa instead, so both must name the same company.
    ''' </summary>
    Private mCodEmpresa As String = ""
    ''' <summary>
    ''' Competência as a YYYYMM integer. Methods that work in the class's competência raise 535
    ''' while it is 0; ACJEFGeraArquivo and sACJEFGeraTR2 overwrite it with the current month.
    ''' </summary>
    Private mCompetencia As Integer

    ''' <summary>
    ''' Period bounds kept as text: they are appended after the @ marker in queries, converted by
    ''' CR_f77DesformataData for the file headers, and formatted as YYYYMM by the ACJEF code to
    ''' choose competências.
    ''' </summary>
    Private mDataInicio As String = ""
    Private mDataFim As String = ""

    ''' <summary>
    ''' The getter returns the stored connection; the setter keeps the reference passed in, so the
    ''' caller and this class share one Connection object.
    ''' </summary>
    Public Property BDConexao() As ADODB.Connection
        Get
            Return mCnx
        End Get
        Set(ByVal Value As ADODB.Connection)
            mCnx = New ADODB.Connection
            mCnx = Value
        End Set
    End Property

    ''' <summary>
    ''' Write-only; the stored value is what the methods compare with -1 before touching the
    ''' database.
    ''' </summary>
    Public WriteOnly Property BDClasse() As Short
        Set(ByVal Value As Short)
            mTipoBanco = Value
        End Set
    End Property

    ''' <summary>
    ''' Must be set before ACJEFGeraArquivo, because the ACJEF type-3 rebuild filters people by this
    ''' company code.
    ''' </summary>
    Public WriteOnly Property CodEmpresa() As String
        Set(ByVal Value As String)
            mCodEmpresa = Value
        End Set
    End Property

    ''' <summary>
    ''' Sets mCompetencia, which must be non-zero before calling the methods that raise 535, and
    ''' which BuscaAFDTR1, BuscaAFDTR9 and AFDLimpaTodo use as their filter.
    ''' </summary>
    Public WriteOnly Property Competencia() As Integer
        Set(ByVal Value As Integer)
            mCompetencia = Value
        End Set
    End Property

    ''' <summary>
    ''' Start of the period; besides the direct field reads, sACJEFGeraTR3 and ACJEFGeraArquivo read
    ''' it through this property to build their YYYYMM range.
    ''' </summary>
    Public Property DataInicio() As String
        Get
            Return mDataInicio
        End Get
        Set(ByVal Value As String)
            mDataInicio = Value
        End Set
    End Property
    ''' <summary>
    ''' End of the period, paired with DataInicio in every range filter of the class as an inclusive
    ''' upper bound.
    ''' </summary>
    Public Property DataFim() As String
        Get
            Return mDataFim
        End Get
        Set(ByVal Value As String)
            mDataFim = Value
        End Set
    End Property
    ''' <summary>
    ''' Upserts one ACJEF type-3 day record keyed by Competencia, NroPIS and DataInicio: a SELECT on
    ''' those three keys decides between a positional INSERT and an UPDATE of every other column.
    ''' sACJEFGeraTR3 calls it once per assembled day. The parameter is ByRef but only read.
    ''' </summary>
    Public Sub ACJEFGravaTR3(ByRef pACJEFTR3 As o77ACJEFTR3)
        Dim xSQL As String = ""
        Dim xdSet As ADODB.Recordset

        ' Guards that come before any SQL: with no On Error in this method, the raise leaves it at
        ' once and nothing is written.
        If mCnx Is Nothing Then
            Err.Raise(1002, ctObj & "ACJEFGravaTR3", , ctErr)
        End If

        If mTipoBanco = -1 Then
            Err.Raise(1020, ctObj & "ACJEFGravaTR3", , ctErr)
        End If

        ' ************************************************************************************
        ' 1 - Procura se a pessoa ja possui registro gravado para esta data de jornada
        ' ************************************************************************************
        xSQL = _
           "SELECT * FROM CPA_ACJEF_TR3" & _
           " WHERE Competencia = %" & pACJEFTR3.Competencia & _
           " AND NroPis = $[" & pACJEFTR3.NroPIS & _
           "] AND DataInicioJornada =@" & pACJEFTR3.DataInicio

        ' CR_Traduz turns the marker-tagged text into CR_SQLGerado; a False result raises 1019
        ' carrying CR_MsgErro and the generated text, so Execute runs only after a successful
        ' translation.
        With oSQL
            If .CR_Traduz(xSQL, False) Then
                xdSet = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Err.Raise(1019, ctObj & "ACJEFGravaTR3", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
            End If
        End With
        ' ************************************************************************************
        '  2 - Inclui o novo registro ou atualiza o existente
        ' ************************************************************************************
        If xdSet.EOF Then
            '****** inclusao
            xSQL = "INSERT INTO CPA_ACJEF_TR3 VALUES ("
            ' INSERT without a column list, so values are matched by position: this sequence
            ' (competência, PIS, jornada date, entry hour, schedule code, the three hour totals,
            ' four overtime triples, balance, sign) must follow the column order of CPA_ACJEF_TR3.
            xSQL = xSQL & "%" & pACJEFTR3.Competencia
            xSQL = xSQL & ",$[" & pACJEFTR3.NroPIS
            xSQL = xSQL & "],@" & pACJEFTR3.DataInicio
            xSQL = xSQL & ",$[" & pACJEFTR3.HoraInicio
            xSQL = xSQL & "],%" & pACJEFTR3.CodHorario
            xSQL = xSQL & ",$[" & pACJEFTR3.HorasDiurnas
            xSQL = xSQL & "],$[" & pACJEFTR3.HorasNoturnas
            xSQL = xSQL & "],$[" & pACJEFTR3.HorasFaltas
            xSQL = xSQL & "],$[" & pACJEFTR3.HE1
            xSQL = xSQL & "],$[" & pACJEFTR3.HE1Perc
            xSQL = xSQL & "],$[" & pACJEFTR3.HE1Modo
            xSQL = xSQL & "],$[" & pACJEFTR3.HE2
            xSQL = xSQL & "],$[" & pACJEFTR3.HE2Perc
            xSQL = xSQL & "],$[" & pACJEFTR3.HE2Modo
            xSQL = xSQL & "],$[" & pACJEFTR3.HE3
            xSQL = xSQL & "],$[" & pACJEFTR3.HE3Perc
            xSQL = xSQL & "],$[" & pACJEFTR3.HE3Modo
            xSQL = xSQL & "],$[" & pACJEFTR3.HE4
            xSQL = xSQL & "],$[" & pACJEFTR3.HE4Perc
            xSQL = xSQL & "],$[" & pACJEFTR3.HE4Modo
            xSQL = xSQL & "],$[" & pACJEFTR3.SaldoHoras
            xSQL = xSQL & "],%" & pACJEFTR3.Compensacao & ")"

        Else
            '****** atualizacao
            xSQL = "UPDATE CPA_ACJEF_TR3 SET"
            ' Rewrites every non-key column with the record's values; the WHERE repeats the three
            ' keys of the lookup, so only rows of that person-day change.
            xSQL = xSQL & " CodHorario =%" & pACJEFTR3.CodHorario
            xSQL = xSQL & ",HoraEntrada = $[" & pACJEFTR3.HoraInicio
            xSQL = xSQL & "],HorasDiurnas = $[" & pACJEFTR3.HorasDiurnas
            xSQL = xSQL & "],HorasNoturnas = $[" & pACJEFTR3.HorasNoturnas
            xSQL = xSQL & "],HorasFaltaAtrazos = $[" & pACJEFTR3.HorasFaltas
            xSQL = xSQL & "],HorasExtrasI =  $[" & pACJEFTR3.HE1
            xSQL = xSQL & "],HorasExtrasIPerc =$[" & pACJEFTR3.HE1Perc
            xSQL = xSQL & "],HorasExtrasIModo =$[" & pACJEFTR3.HE1Modo
            xSQL = xSQL & "],HorasExtrasII =$[" & pACJEFTR3.HE2
            xSQL = xSQL & "],HorasExtrasIIPerc = $[" & pACJEFTR3.HE2Perc
            xSQL = xSQL & "],HorasExtrasIIModo = $[" & pACJEFTR3.HE2Modo
            xSQL = xSQL & "],HorasExtrasIII = $[" & pACJEFTR3.HE3
            xSQL = xSQL & "],HorasExtrasIIIPerc = $[" & pACJEFTR3.HE3Perc
            xSQL = xSQL & "],HorasExtrasIIIModo = $[" & pACJEFTR3.HE3Modo
            xSQL = xSQL & "],HorasExtrasIV = $[" & pACJEFTR3.HE4
            xSQL = xSQL & "],HorasExtrasIVPerc = $[" & pACJEFTR3.HE4Perc
            xSQL = xSQL & "],HorasExtrasIVModo = $[" & pACJEFTR3.HE4Modo
            xSQL = xSQL & "],SaldoHorasCompensar = $[" & pACJEFTR3.SaldoHoras
            xSQL = xSQL & "],SinalCompensacao = %" & pACJEFTR3.Compensacao
            xSQL = xSQL & " WHERE Competencia = %" & pACJEFTR3.Competencia
            xSQL = xSQL & " AND NroPIS = $[" & pACJEFTR3.NroPIS
            xSQL = xSQL & "] AND DataInicioJornada =@" & pACJEFTR3.DataInicio
        End If
        With oSQL
            If .CR_Traduz(xSQL, False) Then
                mCnx.Execute(.CR_SQLGerado)

            Else
                Err.Raise(1019, ctObj & "ACJEFGravaTR3", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
            End If
        End With

        ' The lookup recordset is closed only after the write, since its EOF state is what chose
        ' INSERT or UPDATE.
        xdSet.Close()
        xdSet = Nothing
    End Sub
    ''' <summary>
    ''' Writes the AFDT file for one filial: a type-1 header from the filial row, one type-2 line
    ''' per E, S or D marking of that filial's people between mDataInicio and mDataFim, and a type-9
    ''' trailer, numbered consecutively from 1. Any error closes the file, shows the error with the
    ''' line being built, and raises the same number again.
    ''' </summary>
    Public Sub AFDTGeraArquivo(ByVal pArqNome As String, ByVal pFilial As Short)

        Dim fa As Short
        Dim xSQL As String = ""
        Dim xLinha As String = ""
        Dim xdSet As ADODB.Recordset
        Dim xTam As Short
        Dim xSeq As Integer
        Dim xPerc As Single

        On Error GoTo Trata_erro

        ' FreeFile6 supplies an unused file number; until then fa is 0, which is what the fa > 0
        ' tests in the handler rely on when the failure comes before the file is open.
        fa = VB6FileMethods.FreeFile6(0)

        VB6FileMethods.FileOpen6(fa, pArqNome, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

        'Registro Tipo 1 = Cabeçalho
        'campo 1→Tipo do registro 000000001
        'campo 2→Identificação do registro 1
        'campo 3 → Tipo Inscrição Aqui no raiz do contrato o que definimos é o CPF (1) ou CNPJ (2)
        'campo 4 → Número de Inscrição do Empregador Preencher com o CPF ou CNPJ. Preencher com “zeros” se for CEI (1 ou 2 somente)
        'campo 5 →  Número do CEI Preencher com o CEI se não for o tipo de inscrição (campo 03) = no.1 .A Preencher com “ZEROS” se o tipo de inscrição (campo 03) for = 1,2,3,4
        'campo 6 → Razão Social / Nome
        'campo 7 → Número de Campo Extra
        'campo 8 → Data Inicial
        'campo 9 → Data Final
        'campo 10 → Data da Geração do Arquivo
        'campo 11 → Hora da Geração do Arquivo
        'campo 12 → Número da Impressora

        ' ****************************************************************************************
        '                   I - G R A V A   T I P O   1  (CABEÇALHO) 
        ' ****************************************************************************************
        xSQL = "SELECT * FROM filial where filcodempresa='" & Replace(HSIS.CodEmpresa, "'", "''") & "' and filnrofilial = " & pFilial
        ' This text runs directly on mCnx without CR_Traduz, which is why quotes in the company
        ' code are doubled by Replace here; pFilial is numeric and goes in unquoted.
        xdSet = mCnx.Execute(xSQL, , 0)

        ' Record starts with sequence 1 in nine digits and type 1, then the employer type returned
        ' by oModObj.CR_fGetTipoEmpresa for the current company.
        xLinha = VB6Methods.Format6(1, "00000000#", 0, 0) & "1" & oModObj.CR_fGetTipoEmpresa(HSIS.CodEmpresa)

        ' Zero-pads the CNPJ/CPF on the left and keeps the rightmost 14 characters, e.g. 1234
        ' becomes 00000000001234.
        xLinha = xLinha & VB.Right(VB6Methods.String6(14, "0") & xdSet.Fields("filCGCCompleto").Value, 14)
        ' The "" & prefix turns a Null CEI into text; a blank CEI writes twelve zeros, otherwise
        ' it is left-padded with zeros to 12 like the CNPJ above.
        If Trim("" & xdSet.Fields("filCEINumero").Value) = "" Then
            xLinha = xLinha & "000000000000"
        Else
            xLinha = xLinha & VB.Right(VB6Methods.String6(12, "0") & xdSet.Fields("filCEINumero").Value, 12)
        End If
        ' The company name is followed by spaces up to 150 characters, e.g. a 30-character name
        ' gets 120 spaces, keeping the following date fields at fixed positions.
        xTam = VB6Methods.Len6(HSIS.NomeEmpresa)
        xLinha = xLinha & HSIS.NomeEmpresa & VB6Methods.String6(150 - xTam, " ")
        xLinha = xLinha & CR_f77DesformataData(mDataInicio)
        xLinha = xLinha & CR_f77DesformataData(mDataFim)
        ' Generation date and time are the current ones, converted by the same helpers used for
        ' the period dates.
        xLinha = xLinha & CR_f77DesformataData(VB.Today)
        xLinha = xLinha & CR_f77DesformataHora(VB.TimeOfDay)

        VB6FileMethods.FilePrintLine6(fa, xLinha)
        xdSet.Close()

        ' The header took number 1, so the first detail line gets 2; xSeq is incremented after
        ' each write and leaves the loop holding the trailer's number.
        xSeq = 2
        ' *****************************************************************************
        '                   I I - G R A V A   T I P O  2  ( NORMAL )
        '
        '   campo 1→Tipo do registro 000000002
        '   campo 2→Identificação do registro 2
        '   campo 3→Data da marcação
        '   campo 4→Hora da marcação
        '   campo 5→Número do PIS
        '   campo 6→Número de Série da REP
        '   campo 7→Tipo Marcação
        '   campo 8→Tipo Operação
        '   campo 9→Número Sequencial do Empregado
        '   campo 10→Motivo
        ' *********************************************************************************
        '   PRIMEIRO CONTAR QUANTOS REGISTROS TEM UTILIZANDO UM SQL COM COUNT PARA FICAR
        '   EXIBINDO CORRETAMENTE O PROGRESSO
        xSQL = "select count(C.nropis) as total from cpa_afdt_tr2 c, pessoa_fisica p, matricula_externa m"
        ' Counts the rows the detail query below returns, with the same joins and filters, only to
        ' size each progress step.
        xSQL = xSQL & " WHERE (c.DataMarcacao >= @" & mDataInicio
        xSQL = xSQL & " AND c.DataMarcacao <= @" & mDataFim & ")"
        xSQL = xSQL & " AND c.nropis = p.pfipisnumerodigito"
        xSQL = xSQL & " AND p.pficodpessoa = m.mtecodpessoa"
        xSQL = xSQL & " AND m.mtecodempresa = $" & HSIS.CodEmpresa
        xSQL = xSQL & " AND m.mtenrofilial = %" & pFilial
        ' Only marking types E, S and D are exported; other types in CPA_AFDT_TR2 are left out of
        ' both the count and the file.
        xSQL = xSQL & " AND (c.tipomarcacao = $E or c.tipomarcacao = $S or c.tipomarcacao = $D)"

        With oSQL
            If .CR_Traduz(xSQL, False) Then
                xdSet = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Err.Raise(1019, ctObj & "GeraAFDT", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
            End If
        End With
        ' xPerc is the percentage per row, e.g. 200 rows give 0.5. With no rows it stays 0 and the
        ' division is skipped.
        xPerc = 0
        If Val(xdSet.Fields("Total").Value) > 0 Then
            xPerc = 100 / xdSet.Fields("Total").Value
        End If
        xdSet.Close()
        '
        xSQL = "select c.* from cpa_afdt_tr2 c, pessoa_fisica p, matricula_externa m"
        ' Same filters as the count, ordered by PIS, date and hour so each person's markings come
        ' out together and in time order.
        xSQL = xSQL & " WHERE c.DataMarcacao >= @" & mDataInicio
        xSQL = xSQL & " AND c.DataMarcacao <= @" & mDataFim
        xSQL = xSQL & " AND c.nropis = p.pfipisnumerodigito"
        xSQL = xSQL & " AND p.pficodpessoa = m.mtecodpessoa"
        xSQL = xSQL & " AND m.mtecodempresa = $" & HSIS.CodEmpresa
        xSQL = xSQL & " AND m.mtenrofilial = %" & pFilial
        xSQL = xSQL & " AND (c.tipomarcacao = $E or c.tipomarcacao = $S or c.tipomarcacao = $D)"
        xSQL = xSQL & " ORDER BY c.NroPIS, c.DataMarcacao, c.HoraMarcacao"
        With oSQL
            If .CR_Traduz(xSQL, False) Then
                xdSet = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Err.Raise(1019, ctObj & "GeraAFDT", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
            End If
        End With
        Do While Not xdSet.EOF
            ' Sequence in nine digits plus type 2, then the date through CR_f77DesformataData and
            ' the stored HoraMarcacao text as is.
            xLinha = VB6Methods.Format6(xSeq, "00000000#", 0, 0) & "2"
            xLinha = xLinha & CR_f77DesformataData(xdSet.Fields("DataMarcacao").Value)
            xLinha = xLinha & xdSet.Fields("HoraMarcacao").Value
            xTam = VB6Methods.Len6(xdSet.Fields("NroPIS").Value)
            ' PIS left-padded with zeros and cut to its rightmost 12 characters, as in the
            ' header's CNPJ field.
            xLinha = xLinha & VB.Right(VB6Methods.String6(12, "0") & xdSet.Fields("NroPIS").Value, 12)
            xTam = VB6Methods.Len6("" & xdSet.Fields("NroFabREP").Value)
            ' REP serial padded with spaces to 17; a Null serial becomes seventeen spaces because
            ' the length is taken on the "" & text.
            xLinha = xLinha & ("" & xdSet.Fields("NroFabREP").Value) & VB6Methods.String6(17 - xTam, " ")
            xLinha = xLinha & ("" & xdSet.Fields("TipoMarcacao").Value)
            ' Employee sequence kept to two digits: 5 becomes 05, and a three-digit value keeps
            ' only its last two.
            xLinha = xLinha & VB.Right("00" & xdSet.Fields("NroSeqEmpregado").Value, 2)
            xLinha = xLinha & ("" & xdSet.Fields("TipoOperacao").Value)
            xTam = VB6Methods.Len6("" & xdSet.Fields("Motivo").Value)
            ' Reason padded with spaces to 100 characters, the last fixed-width field of the
            ' type-2 line.
            xLinha = xLinha & (xdSet.Fields("Motivo").Value) & VB6Methods.String6(100 - xTam, " ")

            VB6FileMethods.FilePrintLine6(fa, xLinha)
            xSeq = xSeq + 1
            xdSet.MoveNext()
            ' DoEvents6 lets the window repaint between rows. Progress is xSeq times the per-row
            ' percentage, e.g. 1.5 after the first row of 200, since xSeq is 3 by then.
            VB6Methods.DoEvents6()
            oProgresso.CR_SetProgresso("", xSeq * xPerc)
        Loop
        ' *****************************************************************************
        '               F E C H A   T A B E L A   T R - 2
        ' *****************************************************************************
        xdSet.Close()
        xdSet = Nothing

        ' *****************************************************************************
        '                          T R A I L L E R    T I P O   9
        '
        '  campo 1 → Número seqüencial do registro
        '  campo 2 → Tipo de registro =9
        ' *****************************************************************************
        xLinha = VB6Methods.Format6(xSeq, "00000000#", 0, 0) & "9"
        ' The trailer carries the next free number: with three markings the lines are numbered 1
        ' to 4 and the trailer gets 5.
        VB6FileMethods.FilePrintLine6(fa, xLinha)

        ' ***********************************************************************************************************************
        '   FINALIZA ARQUIVO
        ' ***********************************************************************************************************************
        If fa > 0 Then VB6FileMethods.FileClose6(fa)

        Exit Sub

Trata_erro:
        Dim xErr As Integer

        ' xErr captures the number before anything else in the handler runs, so the raise below
        ' repeats the original error.
        xErr = Err.Number

        ' Closes the file only if a number was obtained; the partial file written so far stays on
        ' disk.
        If fa > 0 Then VB6FileMethods.FileClose6(fa)

        ' Shows the error together with xLinha, the line being assembled when it failed, then
        ' raises the same number to the caller.
        VB6Methods.MsgBox6("Erro: " & Err.Description & vbNewLine & xLinha, MsgBoxStyle.Critical, "Mensagem")
        Err.Raise(xErr)

    End Sub

    ''' <summary>
    ''' Builds the ACJEF file: rebuilds CPA_ACJEF_TR2 for the current month and CPA_ACJEF_TR3 for
    ''' the period, then writes a header, one type-2 line per schedule of the current month, one
    ''' type-3 line per person-day in the period's competências and a type-9 trailer, numbered
    ''' consecutively from 1. DataInicio, DataFim and CodEmpresa must be set first, because
    ''' sACJEFGeraTR3 reads them. On error the file is closed and the number raised again.
    ''' </summary>
    Public Sub ACJEFGeraArquivo(ByVal pArqNome As String, ByVal pFilial As Short)

        Dim xdSet As ADODB.Recordset
        Dim ca As o77CadHorario

        Dim err_No As Integer

        On Error GoTo Trata_erro

        Dim fa As Short
        Dim xSQL As String = ""
        Dim xLinha As String = ""
        Dim xTam As Short
        Dim xSeq As Integer

        ca = New o77CadHorario
        ' Overwrites mCompetencia with the current month as YYYYMM: month 3 formats as 03, so the
        ' text is the four-digit year followed by 03, converted to Integer under Option Strict
        ' Off.
        mCompetencia = VB.Year(VB.Today) & VB6Methods.Format6(VB.Month(VB.Today), "00", 0, 0)
        ' ************************************************************************************
        '                   G E R A   A S   T A B E L A S   T E M P O R A R I A S
        '                               P A R A   G E R A C A O
        ' ************************************************************************************
        sACJEFGeraTR2()
        ' Both table builders must run before the file is opened, because the type-2 and type-3
        ' queries below read what they have just written.
        sACJEFGeraTR3(pFilial)

        fa = VB6FileMethods.FreeFile6(0)

        VB6FileMethods.FileOpen6(fa, pArqNome, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

        ' ****************************************************************************************
        '                   I - G R A V A   T I P O   1  (CABEÇALHO) 
        ' ****************************************************************************************
        xSQL = "SELECT * FROM filial where filcodempresa='" & Replace(HSIS.CodEmpresa, "'", "''") & "' and filnrofilial = " & pFilial
        ' Same header layout as AFDTGeraArquivo: sequence 1, employer type, 14-digit CNPJ/CPF,
        ' 12-digit CEI or zeros, name padded to 150, period dates, generation date and time; a
        ' layout change must be made in both.
        xdSet = mCnx.Execute(xSQL, , 0)

        xLinha = VB6Methods.Format6(1, "00000000#", 0, 0) & "1" & oModObj.CR_fGetTipoEmpresa(HSIS.CodEmpresa)
        xLinha = xLinha & VB.Right(VB6Methods.String6(14, "0") & xdSet.Fields("filCGCCompleto").Value, 14)
        If Trim("" & xdSet.Fields("filCEINumero").Value) = "" Then
            xLinha = xLinha & "000000000000"
        Else
            xLinha = xLinha & VB.Right(VB6Methods.String6(12, "0") & xdSet.Fields("filCEINumero").Value, 12)

        End If
        xTam = VB6Methods.Len6(HSIS.NomeEmpresa)
        xLinha = xLinha & HSIS.NomeEmpresa & VB6Methods.String6(150 - xTam, " ")
        xLinha = xLinha & CR_f77DesformataData(mDataInicio)
        xLinha = xLinha & CR_f77DesformataData(mDataFim)
        xLinha = xLinha & CR_f77DesformataData(VB.Today)
        xLinha = xLinha & CR_f77DesformataHora(VB.TimeOfDay)

        VB6FileMethods.FilePrintLine6(fa, xLinha)

        ' Here xSeq holds the last number used (the header's 1) and is incremented before each
        ' write, unlike AFDTGeraArquivo, which increments after.
        xSeq = 1
        ' *****************************************************************************
        '                   * I I - G R A V A   T I P O  2  ( NORMAL )
        '
        '   campo 1→Tipo do registro 000000002
        '   campo 2→Identificação do registro 2
        '   campo 3→Código do horário
        '   campo 4→Entrada
        '   campo 5→Intervalo 1
        '   campo 6→Intervalo 2
        '   campo 7→Saída
        xSQL = "SELECT * FROM CPA_ACJEF_TR2"
        ' Type-2 rows are chosen by the current-month competência set above, not by the period,
        ' and are ordered by schedule code.
        xSQL = xSQL & " WHERE Competencia =%" & mCompetencia
        xSQL = xSQL & " ORDER BY CodHorario"
        With oSQL
            If .CR_Traduz(xSQL, False) Then
                xdSet = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Err.Raise(1019, ctObj & "GeraACJEF", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
            End If
        End With

        Do While Not xdSet.EOF
            xSeq = xSeq + 1
            xLinha = VB6Methods.Format6(xSeq, "00000000#", 0, 0) & "2"
            ' Schedule code written with four digits, e.g. 7 becomes 0007, followed by the four
            ' time texts stored by sACJEFGeraTR2.
            xLinha = xLinha & VB6Methods.Format6(xdSet.Fields("CodHorario").Value, "000#", 0, 0)
            xLinha = xLinha & xdSet.Fields("Entrada").Value
            xLinha = xLinha & xdSet.Fields("IntervaloInicio").Value
            xLinha = xLinha & xdSet.Fields("IntervaloFim").Value
            xLinha = xLinha & xdSet.Fields("Saida").Value

            VB6FileMethods.FilePrintLine6(fa, xLinha)

            xdSet.MoveNext()
            VB6Methods.DoEvents6()
        Loop
        ' *****************************************************************************
        '               F E C H A   T A B E L A   T R - 2
        ' *****************************************************************************
        xdSet.Close()
        xdSet = Nothing

        ' *****************************************************************************
        '                  I I I - G R A V A   T I P O   3  ( NORMAL )
        '  campo 1 → Número seqüencial do registro
        '  campo 2 → Tipo de registro literal 3
        '  campo 3 → PIS
        '  campo 4 → Data do inicio da  jornada
        '  campo 5 → Hora de entrada da jornada
        '  campo 6 → Numero do horario
        '  campo 7 → Total de horas diurnas (tres(3) casas inteiras e uma (1) decimal,
        '                                     sem os separadores de hora)
        '  campo 8 → Total de horas noturnas (tres(3) casas inteiras e uma (1) decimal,
        '                                     sem os separadores de hora)
        '  campo 9 → Total de horas de faltas/atrasos (tres(3) casas inteiras e uma (1) decimal,
        '                                              sem os separadores de hora)
        '  campo 10 → Total de horas extras modalidade 1 (tres(3) casas inteiras e uma (1) decimal,
        '                                                 sem os separadores de hora)
        '  campo 11 → Percentual da modalidade de horas extras 1
        '  campo 12 → Modalidade de horas extras 1
        '  campo 13 → Total de horas extras modalidade 2 (tres(3) casas inteiras e uma (1) decimal,
        '                                                 sem os separadores de hora)
        '  campo 14 → Percentual da modalidade de horas extras 2
        '  campo 15 → Modalidade de horas extras 2
        '  campo 16 → Total de horas extras modalidade 3 (tres(3) casas inteiras e uma (1) decimal,
        '                                                 sem os separadores de hora)
        '  campo 17 → Percentual da modalidade de horas extras 3
        '  campo 18 → Modalidade de horas extras 3
        '  campo 19 → Total de horas extras modalidade 4  (tres(3) casas inteiras e uma (1) decimal,
        '                                                 sem os separadores de hora)
        '  campo 20 → Percentual da modalidade de horas extras 4
        '  campo 21 → Modalidade de horas extras 4
        '  campo 22 → Saldo de horas a compensar
        '  campo 23 → Sinal de compensação
        '

        xSQL = "SELECT * FROM CPA_ACJEF_TR3"
        ' Competência range from DataInicio and DataFim formatted as YYYYMM, the same range that
        ' sACJEFGeraTR3 cleared and refilled.
        xSQL = xSQL & " WHERE Competencia >=%" & VB6Methods.Format6(DataInicio, "YYYYMM", 0, 0) & " and Competencia <=% " & VB6Methods.Format6(DataFim, "YYYYMM", 0, 0)
        xSQL = xSQL & " ORDER BY NroPIS, DataInicioJornada"
        With oSQL
            If .CR_Traduz(xSQL, False) Then
                xdSet = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Err.Raise(1019, ctObj & "GeraACJEF", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
            End If
        End With


        Do While Not xdSet.EOF

            xSeq = xSeq + 1
            ' The mask 000000000 yields the same nine-digit sequence as the 00000000# mask used
            ' elsewhere.
            xLinha = VB6Methods.Format6(xSeq, "000000000", 0, 0) & "3"
            xLinha = xLinha & VB.Right(VB6Methods.String6(12, "0") & xdSet.Fields("NroPIS").Value, 12)
            xLinha = xLinha & CR_f77DesformataData(xdSet.Fields("DataInicioJornada").Value)
            xLinha = xLinha & xdSet.Fields("HoraEntrada").Value
            xLinha = xLinha & VB6Methods.Format6(xdSet.Fields("CodHorario").Value, "0000", 0, 0)
            ' Each hour and percentage goes through fTestaValor, which turns a blank into 0000 and
            ' right-pads shorter values with zeros so the field keeps its width.
            xLinha = xLinha & fTestaValor("" & xdSet.Fields("HorasDiurnas").Value)
            xLinha = xLinha & fTestaValor("" & xdSet.Fields("HorasNoturnas").Value)
            xLinha = xLinha & fTestaValor("" & xdSet.Fields("HorasExtrasI").Value)
            xLinha = xLinha & fTestaValor("" & xdSet.Fields("HorasExtrasIPerc").Value)
            ' An empty overtime modality is written as one space so the columns after it keep
            ' their positions.
            xLinha = xLinha & (If(("" & xdSet.Fields("HorasExtrasIModo").Value) = "", " ", xdSet.Fields("HorasExtrasIModo").Value))
            xLinha = xLinha & fTestaValor("" & xdSet.Fields("HorasExtrasII").Value)
            xLinha = xLinha & fTestaValor("" & xdSet.Fields("HorasExtrasIIPerc").Value)
            xLinha = xLinha & (If(("" & xdSet.Fields("HorasExtrasIIModo").Value) = "", " ", xdSet.Fields("HorasExtrasIIModo").Value))
            xLinha = xLinha & fTestaValor("" & xdSet.Fields("HorasExtrasIII").Value)
            xLinha = xLinha & fTestaValor("" & xdSet.Fields("HorasExtrasIIIPerc").Value)
            xLinha = xLinha & (If(("" & xdSet.Fields("HorasExtrasIIIModo").Value) = "", " ", xdSet.Fields("HorasExtrasIIIModo").Value))
            xLinha = xLinha & fTestaValor("" & xdSet.Fields("HorasExtrasIV").Value)
            xLinha = xLinha & fTestaValor("" & xdSet.Fields("HorasExtrasIVPerc").Value)
            xLinha = xLinha & (If(("" & xdSet.Fields("HorasExtrasIVModo").Value) = "", " ", xdSet.Fields("HorasExtrasIVModo").Value))
            ' In the written line the absences/delays total comes after the fourth overtime group,
            ' and the compensation sign comes before the balance; this order is what defines the
            ' output layout.
            xLinha = xLinha & fTestaValor("" & xdSet.Fields("HorasFaltaAtrazos").Value)
            xLinha = xLinha & ("" & xdSet.Fields("SinalCompensacao").Value)
            xLinha = xLinha & fTestaValor("" & xdSet.Fields("SaldoHorasCompensar").Value)

            VB6FileMethods.FilePrintLine6(fa, xLinha)

            xdSet.MoveNext()
            VB6Methods.DoEvents6()
        Loop
        ' *****************************************************************************
        '               F E C H A   T A B E L A   T R - 3 
        ' *****************************************************************************
        xdSet.Close()
        xdSet = Nothing

        ' *****************************************************************************
        '                          T R A I L L E R    T I P O   9
        '
        '  campo 1 → Número seqüencial do registro
        '  campo 2 → Tipo de registro =9
        ' *****************************************************************************
        xLinha = VB6Methods.Format6(xSeq + 1, "00000000#", 0, 0) & "9"
        ' The trailer number is one past the last detail: two type-2 and three type-3 lines use 2
        ' to 6, so the trailer gets 7.
        VB6FileMethods.FilePrintLine6(fa, xLinha)

        ' ***********************************************************************************************************************
        '   FINALIZA ARQUIVO
        ' ***********************************************************************************************************************
        If fa > 0 Then VB6FileMethods.FileClose6(fa)

        Exit Sub

Trata_erro:

        ' Saves the number, closes the file if it was opened, and raises the same number so the
        ' caller sees the failure; the partial file remains.
        err_No = Err.Number

        If fa > 0 Then VB6FileMethods.FileClose6(fa)

        Err.Raise(err_No)
        Resume

    End Sub
    ''' <summary>
    ''' Returns the markings of one badge from CPA_AFD_TR3 for mCompetencia between mDataInicio and
    ''' mDataFim, as o77AFDTR3 objects in date and hour order. An unknown badge yields an empty
    ''' Collection, since the result is created before the lookup.
    ''' </summary>
    Public Function BuscaMarcacoes(ByVal pCracha As String) As Collection
        Dim oReg As o77AFDTR3
        Dim xDSet As ADODB.Recordset
        Dim xSQL As String = ""
        Dim xPis As String = ""


        If mCnx Is Nothing Then
            Err.Raise(1002, ctObj & "BuscaMarcacoes", , ctErr)
        End If

        If mTipoBanco = -1 Then
            Err.Raise(1020, ctObj & "BuscaMarcacoes", , ctErr)
        End If

        If mCompetencia = 0 Then
            Err.Raise(535, ctObj & "BuscaMarcacoes", , ctErr)
        End If
        ' mDset is reset here and later replaced by the Execute result, so the New Recordset is
        ' not the one walked.
        mDset = Nothing
        mDset = New ADODB.Recordset
        BuscaMarcacoes = New Collection

        Err.Clear()

        ' ***************************************************************************************
        '             PRIMEIRO LOCALIZA O NUMERO DO PIS DA PESSOA
        ' ***************************************************************************************
        xSQL = "SELECT pfiPISNumeroDigito FROM CPA_PESSOA P,PESSOA_FISICA"
        xSQL = xSQL & "  WHERE P.CodPessoa=pfiCodPessoa"
        xSQL = xSQL & "  AND P.Cracha = '" & Replace(pCracha, "'", "''") & "'"

        ' The PIS lookup runs raw text on HSIS.BDConexao without CR_Traduz, so quotes in the badge
        ' are doubled by Replace just above.
        xDSet = HSIS.BDConexao.Execute(xSQL, , 0)
        '
        If xDSet.EOF Then
            xDSet.Close()
            Exit Function
        End If
        ' Only the first matching row is used if one badge maps to more than one person.
        xPis = xDSet.Fields("pfiPISNumeroDigito").Value
        '
        ' ****************************************************************************************
        '             DEPOIS BUSCA AS MARCACOES
        ' ****************************************************************************************
        xSQL = "SELECT * FROM CPA_AFD_TR3"
        xSQL = xSQL & " WHERE Competencia =%" & mCompetencia
        xSQL = xSQL & " AND DataMarcacao >= @" & mDataInicio
        xSQL = xSQL & " AND DataMarcacao <= @" & mDataFim
        xSQL = xSQL & " AND NroPIS = $[" & xPis & "]"
        xSQL = xSQL & " ORDER BY  DataMarcacao, HoraMarcacao"

        With oSQL
            If .CR_Traduz(xSQL, False) Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Err.Raise(1019, ctObj & "BuscaMarcacoes", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
            End If
        End With

        Do While Not mDset.EOF
            oReg = New o77AFDTR3
            oReg.Competencia = mCompetencia
            ' Dates are reformatted as dd/mm/yyyy text; Val("0" & x) turns Null or empty flags
            ' into 0 and keeps 1 as 1 ("01").
            oReg.DataMarcacao = VB6Methods.Format6("" & mDset.Fields("DataMarcacao").Value, "dd/mm/yyyy", 0, 0)
            oReg.HoraMarcacao = "" & mDset.Fields("HoraMarcacao").Value
            oReg.NroPIS = mDset.Fields("NroPIS").Value
            oReg.Desconsidera = Val("0" & mDset.Fields("Desconsidera").Value)
            oReg.PontoWEB = Val("0" & mDset.Fields("PontoWEB").Value)
            BuscaMarcacoes.Add(oReg)
            mDset.MoveNext()
            VB6Methods.DoEvents6()
        Loop
        mDset.Close()
        mDset = Nothing
    End Function
    ''' <summary>
    ''' Same flow as BuscaMarcacoes but reads the web table WEB_CPA_AFD_TR3 and also fills Situacao,
    ''' TipoOperacao and NroFabricaREP; an unknown badge again gives an empty Collection.
    ''' </summary>
    Public Function BuscaMarcacoesPendentes(ByVal pCracha As String) As Collection
        Dim oReg As o77AFDTR3
        Dim xDSet As ADODB.Recordset
        Dim xSQL As String = ""
        Dim xPis As String = ""


        If mCnx Is Nothing Then
            Err.Raise(1002, ctObj & "BuscaMarcacoesPendentes", , ctErr)
        End If

        If mTipoBanco = -1 Then
            Err.Raise(1020, ctObj & "BuscaMarcacoesPendentes", , ctErr)
        End If

        If mCompetencia = 0 Then
            Err.Raise(535, ctObj & "BuscaMarcacoesPendentes", , ctErr)
        End If
        mDset = Nothing
        mDset = New ADODB.Recordset
        BuscaMarcacoesPendentes = New Collection

        Err.Clear()

        ' ***************************************************************************************
        '             PRIMEIRO LOCALIZA O NUMERO DO PIS DA PESSOA
        ' ***************************************************************************************
        xSQL = "SELECT pfiPISNumeroDigito FROM CPA_PESSOA P,PESSOA_FISICA"
        xSQL = xSQL & "  WHERE P.CodPessoa=pfiCodPessoa"
        xSQL = xSQL & "  AND P.Cracha = '" & Replace(pCracha, "'", "''") & "'"

        xDSet = HSIS.BDConexao.Execute(xSQL, , 0)
        '
        If xDSet.EOF Then
            xDSet.Close()
            Exit Function
        End If
        xPis = xDSet.Fields("pfiPISNumeroDigito").Value
        '
        ' ****************************************************************************************
        '             DEPOIS BUSCA AS MARCACOES
        ' ****************************************************************************************
        xSQL = "SELECT * FROM WEB_CPA_AFD_TR3"
        xSQL = xSQL & " WHERE Competencia =%" & mCompetencia
        xSQL = xSQL & " AND DataMarcacao >= @" & mDataInicio
        xSQL = xSQL & " AND DataMarcacao <= @" & mDataFim
        xSQL = xSQL & " AND NroPIS = $[" & xPis & "]"

        ' ****************************************************************************************
        '   Exclui as marcacoes "Pendente Aprovação Gestor", quando a coluna existir
        ' ****************************************************************************************
        If oModObj.CR_f77ExisteColunaTabela("WEB_CPA_AFD_TR3", "PendenteAprovGestor") Then
            xSQL = xSQL & " and PendenteAprovGestor <>%1"
        End If
        ' Orders by date, then TipoOperacao descending; the hour is not part of this order.
        xSQL = xSQL & " ORDER BY  DataMarcacao, tipooperacao desc"

        With oSQL
            If .CR_Traduz(xSQL, False) Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Err.Raise(1019, ctObj & "BuscaMarcacoesPendentes", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
            End If
        End With

        Do While Not mDset.EOF
            oReg = New o77AFDTR3
            oReg.Competencia = mCompetencia
            oReg.DataMarcacao = VB6Methods.Format6("" & mDset.Fields("DataMarcacao").Value, "dd/mm/yyyy", 0, 0)
            oReg.HoraMarcacao = "" & mDset.Fields("HoraMarcacao").Value
            oReg.NroPIS = mDset.Fields("NroPIS").Value
            oReg.Desconsidera = Val("0" & mDset.Fields("Desconsidera").Value)
            oReg.PontoWEB = Val("0" & mDset.Fields("PontoWEB").Value)
            oReg.Situacao = Val("0" & mDset.Fields("Situacao").Value)
            oReg.TipoOperacao = Val("0" & mDset.Fields("TipoOperacao").Value)
            oReg.NroFabricaREP = "" & mDset.Fields("NroFabricaREP").Value

            BuscaMarcacoesPendentes.Add(oReg)
            mDset.MoveNext()
            VB6Methods.DoEvents6()
        Loop
        mDset.Close()
        mDset = Nothing
    End Function
    ''' <summary>
    ''' Lists occurrences in CPA_AFDT_TR2, rows with TipoMarcacao D or TipoOperacao I, for
    ''' mCompetencia and the period. An empty badge lists every person's; otherwise only the PIS of
    ''' that badge, ordered by PIS, date and hour.
    ''' </summary>
    Public Function BuscaOcorrencias(ByVal pCracha As String) As Collection
        Dim oReg As o77AFDTTR2
        Dim xSQL As String = ""


        If mCnx Is Nothing Then
            Err.Raise(1002, ctObj & "BuscaOcorrencias", , ctErr)
        End If

        If mTipoBanco = -1 Then
            Err.Raise(1020, ctObj & "BuscaOcorrencias", , ctErr)
        End If

        If mCompetencia = 0 Then
            Err.Raise(535, ctObj & "BuscaOcorrencias", , ctErr)
        End If
        mDset = Nothing
        mDset = New ADODB.Recordset
        BuscaOcorrencias = New Collection

        Err.Clear()

        ' ***************************************************************************************
        '             BUSCA AS OCORRENCIAS DAS PESSOAS (OU DO CRACHA INFORMADO)
        ' ***************************************************************************************
        xSQL = "SELECT * FROM CPA_AFDT_TR2"
        xSQL = xSQL & " WHERE Competencia =%" & mCompetencia
        xSQL = xSQL & " AND DataMarcacao >= @" & mDataInicio
        xSQL = xSQL & " AND DataMarcacao <= @" & mDataFim
        xSQL = xSQL & " AND (TipoMarcacao = $[D] OR TipoOperacao = $[I])"
        xSQL = xSQL & " AND NroPIS IN "
        xSQL = xSQL & "  (SELECT pfiPISNumeroDigito FROM CPA_PESSOA P,PESSOA_FISICA"
        xSQL = xSQL & "  WHERE P.CodPessoa=pfiCodPessoa"
        ' Both branches close the IN subquery's parenthesis; the badge branch closes it after its
        ' extra condition.
        If pCracha <> "" Then
            xSQL = xSQL & "  AND P.Cracha = $[" & pCracha & "])"
        Else
            xSQL = xSQL & ")"
        End If
        xSQL = xSQL & " ORDER BY  NroPIS,DataMarcacao, HoraMarcacao"

        With oSQL
            If .CR_Traduz(xSQL, False) Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Err.Raise(1019, ctObj & "BuscaOcorrencias", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
            End If
        End With

        Do While Not mDset.EOF
            oReg = New o77AFDTTR2
            oReg.Competencia = mCompetencia
            oReg.DataMarcacao = VB6Methods.Format6("" & mDset.Fields("DataMarcacao").Value, "dd/mm/yyyy", 0, 0)
            oReg.HoraMarcacao = "" & mDset.Fields("HoraMarcacao").Value
            oReg.NroPIS = mDset.Fields("NroPIS").Value
            oReg.TipoMarcacao = mDset.Fields("TipoMarcacao").Value
            oReg.NroSeqEmpregado = mDset.Fields("NroSeqEmpregado").Value
            oReg.TipoOperacao = mDset.Fields("TipoOperacao").Value
            oReg.Motivo = "" & mDset.Fields("Motivo").Value
            BuscaOcorrencias.Add(oReg)
            mDset.MoveNext()
            VB6Methods.DoEvents6()
        Loop
        mDset.Close()
        mDset = Nothing
    End Function
    ''' <summary>
    ''' Returns an o77PessoaPto for the badge; when no row matches, the newly created object comes
    ''' back with its fields unset rather than Nothing.
    ''' </summary>
    Public Function BuscaPessoa(ByVal pCracha As String) As o77PessoaPto
        Dim oRtn As o77PessoaPto
        Dim xdSet As ADODB.Recordset
        Dim xSQL As String = ""


        oRtn = New o77PessoaPto

        If mCnx Is Nothing Then
            Err.Raise(1002, ctObj & "BuscaPessoa", , ctErr)
        End If

        If mTipoBanco = -1 Then
            Err.Raise(1020, ctObj & "BuscaPessoa", , ctErr)
        End If

        ' Joins CPA_PESSOA with PESSOA_PESS to take the full name; only the first row returned is
        ' read.
        xSQL = "SELECT P.*, pesNomeExtenso " & _
            " FROM CPA_PESSOA P, PESSOA_PESS WHERE P.CodPessoa=pesCodPessoa AND P.Cracha = $[" & pCracha & "]"

        With oSQL
            If .CR_Traduz(xSQL, False) Then
                xdSet = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Err.Raise(1019, ctObj & "BuscaPessoa", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
            End If
        End With

        If Not xdSet.EOF Then
            oRtn.CodPessoa = xdSet.Fields("CodPessoa").Value
            oRtn.Cracha = xdSet.Fields("Cracha").Value
            oRtn.Nome = xdSet.Fields("pesNomeExtenso").Value
        End If
        '
        xdSet.Close()
        '
        BuscaPessoa = oRtn
    End Function
    ''' <summary>
    ''' Upserts the type-1 record of an AFD, keyed by Competencia alone, so each competência holds
    ''' one TR1 row.
    ''' </summary>
    Public Sub AFDGravaTR1(ByVal oAFDTR1 As o77AFDTR1)
        Dim oPessoa As o77PessoaPto
        Dim xSQL As String = ""
        Dim xdSet As ADODB.Recordset

        oPessoa = New o77PessoaPto

        If mCnx Is Nothing Then
            Err.Raise(1002, ctObj & "AFDGravaTR1", , ctErr)
        End If

        If mTipoBanco = -1 Then
            Err.Raise(1020, ctObj & "AFDGravaTR1", , ctErr)
        End If

        xSQL = "SELECT * FROM CPA_AFD_TR1 WHERE Competencia = %" & oAFDTR1.Competencia
        With oSQL
            If .CR_Traduz(xSQL, False) Then
                xdSet = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Err.Raise(1019, ctObj & "AFDGravaTR1", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
            End If
        End With

        If xdSet.EOF Then
            '****** inclusao 
            xSQL = "INSERT INTO CPA_AFD_TR1 "
            ' Positional INSERT: values must follow the column order of CPA_AFD_TR1, starting with
            ' Competencia and TipoEmpregador.
            xSQL = xSQL & " VALUES ("
            xSQL = xSQL & "%" & oAFDTR1.Competencia
            xSQL = xSQL & ",%" & oAFDTR1.TipoEmpregador & ","
            xSQL = xSQL & "$[" & oAFDTR1.CNPJCPF & "],"
            xSQL = xSQL & "$[" & oAFDTR1.CEI & "],"
            xSQL = xSQL & "$[" & oAFDTR1.RazaoSocial & "],"
            xSQL = xSQL & "$[" & oAFDTR1.NroFabREP & "],"
            xSQL = xSQL & "@" & oAFDTR1.DataInicial & ","
            xSQL = xSQL & "@" & oAFDTR1.DataFinal & ","
            xSQL = xSQL & "@" & oAFDTR1.DataGeracao & ","
            xSQL = xSQL & "$[" & oAFDTR1.HoraGeracao & "],"
            xSQL = xSQL & "%" & oAFDTR1.Sequencia & ")"

        Else
            'alteracao

            xSQL = "UPDATE CPA_AFD_TR1 "
            xSQL = xSQL & " SET TipoEmpregador = %" & oAFDTR1.TipoEmpregador
            xSQL = xSQL & ", NroCadRF = $[" & oAFDTR1.CNPJCPF
            xSQL = xSQL & "],NroCEI = $[" & oAFDTR1.CEI
            xSQL = xSQL & "],RazaoSocial = $[" & oAFDTR1.RazaoSocial
            xSQL = xSQL & "],NroFabricaREP = $[" & oAFDTR1.NroFabREP
            xSQL = xSQL & "],Datainicial = @" & oAFDTR1.DataInicial
            xSQL = xSQL & ",DataFinal = @" & oAFDTR1.DataFinal
            xSQL = xSQL & ",DataGeracao = @" & oAFDTR1.DataGeracao
            xSQL = xSQL & ",HoraGeracao = $[" & oAFDTR1.HoraGeracao
            xSQL = xSQL & "],Sequencia = %" & oAFDTR1.Sequencia
            xSQL = xSQL & " WHERE Competencia = %" & oAFDTR1.Competencia
        End If
        '
        With oSQL
            If .CR_Traduz(xSQL, False) Then
                mCnx.Execute(.CR_SQLGerado)
            Else
                ' This error also appends the untranslated xSQL, so both the marker text and the
                ' generated text are shown.
                Err.Raise(1019, ctObj & "AFDGravaTR1", .CR_MsgErro & vbNewLine & .CR_SQLGerado & vbNewLine & xSQL, ctErr)
            End If
        End With
        '
    End Sub
    ''' <summary>
    ''' Inserts a type-2 AFD record keyed by Competencia and Sequencia; if that pair already exists
    ''' nothing is written, so a later call with changed data keeps the first row.
    ''' </summary>
    Public Sub AFDGravaTR2(ByRef oAFDTR2 As o77AFDTR2)
        Dim oPessoa As o77PessoaPto
        Dim xSQL As String = ""
        Dim xdSet As ADODB.Recordset

        oPessoa = New o77PessoaPto

        If mCnx Is Nothing Then
            Err.Raise(1002, ctObj & "AFDGravaTR2", , ctErr)
        End If

        If mTipoBanco = -1 Then
            Err.Raise(1020, ctObj & "AFDGravaTR2", , ctErr)
        End If

        xSQL = "SELECT * FROM CPA_AFD_TR2 WHERE Competencia = %" & oAFDTR2.Competencia & " AND Sequencia =%" & oAFDTR2.Sequencia
        With oSQL
            If .CR_Traduz(xSQL, False) Then
                xdSet = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Err.Raise(1019, ctObj & "AFDGravaTR2", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
            End If
        End With

        If xdSet.EOF Then
            '****** inclusao
            xSQL = "INSERT INTO CPA_AFD_TR2 "
            xSQL = xSQL & " VALUES ("
            xSQL = xSQL & "%" & oAFDTR2.Competencia & ","
            xSQL = xSQL & "%" & oAFDTR2.Sequencia & ","
            xSQL = xSQL & "@" & oAFDTR2.DataGravacao & ","
            xSQL = xSQL & "$[" & oAFDTR2.HoraGravacao & "],"
            xSQL = xSQL & "%" & oAFDTR2.TipoEmpregador & ","
            xSQL = xSQL & "$[" & oAFDTR2.CNPJCPF & "],"
            xSQL = xSQL & "$[" & oAFDTR2.CEI & "],"
            xSQL = xSQL & "$[" & oAFDTR2.RazaoSocial & "],"
            xSQL = xSQL & "$[" & oAFDTR2.LocalPrestacao & "])"

            With oSQL
                If .CR_Traduz(xSQL, False) Then
                    mCnx.Execute(.CR_SQLGerado)
                Else
                    Err.Raise(1019, ctObj & "AFDGravaTR2", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
                End If
            End With
        End If

    End Sub
    ''' <summary>
    ''' Stores one AFDT marking keyed by Competencia, date, hour and PIS. A record with an empty
    ''' DataMarcacao is ignored. A new key is inserted; an existing key is replaced (deleted then
    ''' inserted) only when the incoming record has a Motivo, otherwise the stored row stays.
    ''' </summary>
    Public Sub AFDTGravaTR2(ByRef oAFDTTR2 As o77AFDTTR2)
        Dim oPessoa As o77PessoaPto
        Dim xSQL As String = ""
        Dim xdSet As ADODB.Recordset

        oPessoa = New o77PessoaPto

        If mCnx Is Nothing Then
            Err.Raise(1002, ctObj & "AFDTGravaTR2", , ctErr)
        End If

        If mTipoBanco = -1 Then
            Err.Raise(1020, ctObj & "AFDTGravaTR2", , ctErr)
        End If
        If oAFDTTR2.DataMarcacao <> "" Then
            '
            If oAFDTTR2.HoraMarcacao = "2400" Then
                oAFDTTR2.HoraMarcacao = "0000"
            End If
            xSQL = "SELECT * FROM CPA_AFDT_TR2 " & _
            " WHERE Competencia = %" & oAFDTTR2.Competencia & _
            " AND DataMarcacao = @" & oAFDTTR2.DataMarcacao & _
            " AND HoraMarcacao = $[" & oAFDTTR2.HoraMarcacao & _
            "] AND NroPIS = $[" & oAFDTTR2.NroPIS & "]"

            With oSQL
                If .CR_Traduz(xSQL, False) Then
                    xdSet = mCnx.Execute(.CR_SQLGerado, , 0)
                Else
                    ' Unlike most methods here, a translation failure shows the raw SQL in a
                    ' message box and returns without raising.
                    VB6Methods.MsgBox6(xSQL, MsgBoxStyle.OkOnly, Nothing)
                    Exit Sub
                End If
            End With

            If xdSet.EOF Then

' Target of the GoTo below, so the replace path reuses this same INSERT.
FazINSERT:
                '****** inclusao
                xSQL = "INSERT INTO CPA_AFDT_TR2 "
                xSQL = xSQL & " VALUES ("
                xSQL = xSQL & "%" & oAFDTTR2.Competencia & ","
                xSQL = xSQL & "@" & oAFDTTR2.DataMarcacao & ","
                xSQL = xSQL & "$[" & oAFDTTR2.HoraMarcacao & "],"
                xSQL = xSQL & "$[" & oAFDTTR2.NroPIS & "],"
                xSQL = xSQL & "$[" & oAFDTTR2.NroFabREP & "],"
                xSQL = xSQL & "$[" & oAFDTTR2.TipoMarcacao & "],"
                xSQL = xSQL & "%" & oAFDTTR2.NroSeqEmpregado & ","
                xSQL = xSQL & "$[" & oAFDTTR2.TipoOperacao & "],"
                xSQL = xSQL & "$[" & oAFDTTR2.Motivo & "],"
                xSQL = xSQL & "%" & oAFDTTR2.CodHorCJEF & ")"

                With oSQL
                    If .CR_Traduz(xSQL, False) Then
                        mCnx.Execute(.CR_SQLGerado)
                    Else
                        VB6Methods.MsgBox6(xSQL, MsgBoxStyle.OkOnly, Nothing)
                    End If
                End With

            Else
                ' AFDTExcluiTR2 filters by the class's mCompetencia, not the record's Competencia,
                ' and raises 535 while mCompetencia is 0, so the class's Competencia must be set
                ' before this path runs.
                If oAFDTTR2.Motivo <> "" Then
                    AFDTExcluiTR2(oAFDTTR2.DataMarcacao, oAFDTTR2.HoraMarcacao, oAFDTTR2.NroPIS)
                    GoTo FazINSERT
                End If

            End If
        End If
    End Sub
    ''' <summary>
    ''' Sets Motivo on every marking of the PIS on that day in mCompetencia; the hour is not part of
    ''' the filter. Errors raised here carry AFDTGravaTR2 in their source text.
    ''' </summary>
    Public Sub AFDTAlteraMotivoTR2(ByVal pNroPis As String, ByVal pData As String, ByVal pMotivo As String)
        Dim oPessoa As o77PessoaPto
        Dim xSQL As String = ""

        oPessoa = New o77PessoaPto

        If mCnx Is Nothing Then
            Err.Raise(1002, ctObj & "AFDTGravaTR2", , ctErr)
        End If

        If mTipoBanco = -1 Then
            Err.Raise(1020, ctObj & "AFDTGravaTR2", , ctErr)
        End If

        If mCompetencia = 0 Then
            Err.Raise(535, ctObj & "AFDTGravaTR2", , ctErr)
            Exit Sub
        End If

        xSQL = "UPDATE CPA_AFDT_TR2 SET Motivo = $[" & pMotivo & _
               "] WHERE Competencia = %" & mCompetencia & _
               " AND DataMarcacao = @" & pData & _
               " AND NroPIS = $[" & pNroPis & "]"

        With oSQL
            If .CR_Traduz(xSQL, False) Then
                mCnx.Execute(.CR_SQLGerado)
            Else
                Err.Raise(1019, ctObj & "AFDTGravaTR2", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
            End If
        End With

    End Sub
    ''' <summary>
    ''' Changes marking type and employee sequence of the marking identified by competência, date,
    ''' hour and PIS; nothing is created when no row matches.
    ''' </summary>
    Public Sub AFDTAlteraMarcacaoTR2(ByVal pNroPis As String, ByVal pData As String, ByVal pHora As String, ByVal pES As String, ByVal pSeq As Short)
        Dim oPessoa As o77PessoaPto
        Dim xSQL As String = ""

        oPessoa = New o77PessoaPto

        If mCnx Is Nothing Then
            Err.Raise(1002, ctObj & "AFDTAlteraMarcacaoTR2", , ctErr)
        End If

        If mTipoBanco = -1 Then
            Err.Raise(1020, ctObj & "AFDTAlteraMarcacaoTR2", , ctErr)
        End If

        If mCompetencia = 0 Then
            Err.Raise(535, ctObj & "AFDTAlteraMarcacaoTR2", , ctErr)
            Exit Sub
        End If

        xSQL = "UPDATE CPA_AFDT_TR2 SET TipoMarcacao = $[" & pES & "], NroSeqEmpregado = %" & pSeq & " WHERE Competencia = %" & mCompetencia & " AND DataMarcacao = @" & pData & " AND HoraMarcacao = $[" & pHora & "] AND NroPIS = $[" & pNroPis & "]"

        With oSQL
            If .CR_Traduz(xSQL, False) Then
                mCnx.Execute(.CR_SQLGerado)
            Else
                Err.Raise(1019, ctObj & "AFDTAlteraMarcacaoTR2", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
            End If
        End With

    End Sub
    ''' <summary>
    ''' Deletes AFDT markings of mCompetencia between the two dates. An empty pPIS removes every
    ''' person's; a non-zero pWeb keeps rows whose Motivo is WEB.
    ''' </summary>
    Public Sub AFDTLimpaTR2(ByVal pDataInicio As String, ByVal pDataFinal As String, ByVal pPIS As String, Optional ByRef pWeb As Short = 0)
        Dim xSQL As String = ""

        If mCnx Is Nothing Then
            Err.Raise(1002, ctObj & "AFDTLimpaTR2", , ctErr)
        End If

        If mTipoBanco = -1 Then
            Err.Raise(1020, ctObj & "AFDTLimpaTR2", , ctErr)
        End If

        If mCompetencia = 0 Then
            Err.Raise(535, ctObj & "AFDTLimpaTR2", , ctErr)
            Exit Sub
        End If

        xSQL = "DELETE FROM CPA_AFDT_TR2 WHERE Competencia = %" & mCompetencia & _
        " AND DataMarcacao >= @" & pDataInicio & _
        " AND DataMarcacao <= @" & pDataFinal

        If pPIS <> "" Then
            xSQL = xSQL & " AND NroPIS = $[" & pPIS & "]"
        End If
        If pWeb <> 0 Then
            xSQL = xSQL & " AND Motivo <> $[WEB]"
        End If

        With oSQL
            If .CR_Traduz(xSQL, False) Then
                mCnx.Execute(.CR_SQLGerado)
            Else
                Err.Raise(1019, ctObj & "AFDTLimpaTR2", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
            End If
        End With

    End Sub
    ''' <summary>
    ''' Deletes the marking at that date, hour and PIS in mCompetencia; AFDTGravaTR2 calls it before
    ''' inserting the replacement.
    ''' </summary>
    Public Sub AFDTExcluiTR2(ByVal pData As String, ByVal pHora As String, ByVal pNroPis As String)
        Dim xSQL As String = ""

        If mCnx Is Nothing Then
            Err.Raise(1002, ctObj & "AFDTExcluiTR2", , ctErr)
        End If

        If mTipoBanco = -1 Then
            Err.Raise(1020, ctObj & "AFDTExcluiTR2", , ctErr)
        End If

        If mCompetencia = 0 Then
            Err.Raise(535, ctObj & "AFDTExcluiTR2", , ctErr)
            Exit Sub
        End If

        xSQL = "DELETE FROM CPA_AFDT_TR2 WHERE Competencia = %" & mCompetencia & " AND DataMarcacao = @" & pData & " AND HoraMarcacao = $[" & pHora & "] AND NroPIS = $[" & pNroPis & "]"

        With oSQL
            If .CR_Traduz(xSQL, False) Then
                mCnx.Execute(.CR_SQLGerado)
            Else
                Err.Raise(1019, ctObj & "AFDTExcluiTR2", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
            End If
        End With

    End Sub
    ''' <summary>
    ''' Clears the AFD tables of mCompetencia: TR1, TR2, TR3, TR4, TR5 and TR9 rows are deleted,
    ''' while WEB_CPA_AFD_TR3 rows are kept with Situacao set to 0. Each statement runs on its own,
    ''' so an error midway leaves the earlier tables already cleared.
    ''' </summary>
    Public Sub AFDLimpaTodo()
        Dim xSQL As String = ""

        If mCnx Is Nothing Then
            Err.Raise(1002, ctObj & "AFDTLimpaTodo", , ctErr)
        End If

        If mTipoBanco = -1 Then
            Err.Raise(1020, ctObj & "AFDTLimpaTodo", , ctErr)
        End If

        If mCompetencia = 0 Then
            Err.Raise(535, ctObj & "AFDTLimpaTodo", , ctErr)
            Exit Sub
        End If

        '   TR1
        xSQL = "DELETE FROM CPA_AFD_TR1" & _
               " WHERE Competencia = %" & mCompetencia

        With oSQL
            If .CR_Traduz(xSQL, False) Then
                mCnx.Execute(.CR_SQLGerado)
            Else
                Err.Raise(1019, ctObj & "AFDTLimpaTodo", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
            End If
        End With


        '   TR2
        xSQL = "DELETE FROM CPA_AFD_TR2" & _
               " WHERE Competencia = %" & mCompetencia

        With oSQL
            If .CR_Traduz(xSQL, False) Then
                mCnx.Execute(.CR_SQLGerado)
            Else
                Err.Raise(1019, ctObj & "AFDTLimpaTodo", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
            End If
        End With


        '   TR3
        xSQL = "DELETE FROM CPA_AFD_TR3" & _
               " WHERE Competencia = %" & mCompetencia

        With oSQL
            If .CR_Traduz(xSQL, False) Then
                mCnx.Execute(.CR_SQLGerado)
            Else
                Err.Raise(1019, ctObj & "AFDTLimpaTodo", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
            End If
        End With

        '   TR3 WEB
        xSQL = "UPDATE WEB_CPA_AFD_TR3 SET SITUACAO = 0" & _
               " WHERE Competencia = %" & mCompetencia

        ' The web rows are not deleted; after this they all carry Situacao 0, the value
        ' AFDAtualizaTR3Web later changes per marking.
        With oSQL
            If .CR_Traduz(xSQL, False) Then
                mCnx.Execute(.CR_SQLGerado)
            Else
                Err.Raise(1019, ctObj & "AFDTLimpaTodo", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
            End If
        End With


        '   TR4
        xSQL = "DELETE FROM CPA_AFD_TR4" & _
               " WHERE Competencia = %" & mCompetencia

        With oSQL
            If .CR_Traduz(xSQL, False) Then
                mCnx.Execute(.CR_SQLGerado)
            Else
                Err.Raise(1019, ctObj & "AFDTLimpaTodo", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
            End If
        End With

        '   TR5
        xSQL = "DELETE FROM CPA_AFD_TR5" & _
               " WHERE Competencia = %" & mCompetencia

        With oSQL
            If .CR_Traduz(xSQL, False) Then
                mCnx.Execute(.CR_SQLGerado)
            Else
                Err.Raise(1019, ctObj & "AFDTLimpaTodo", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
            End If
        End With

        '   TR9
        xSQL = "DELETE FROM CPA_AFD_TR9" & _
               " WHERE Competencia = %" & mCompetencia

        With oSQL
            If .CR_Traduz(xSQL, False) Then
                mCnx.Execute(.CR_SQLGerado)
            Else
                Err.Raise(1019, ctObj & "AFDTLimpaTodo", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
            End If
        End With

    End Sub
    ''' <summary>
    ''' Inserts a type-3 AFD marking keyed by competência, PIS, date and hour; an existing key is
    ''' left untouched.
    ''' </summary>
    Public Sub AFDGravaTR3(ByRef oAFDTR3 As o77AFDTR3)
        Dim oPessoa As o77PessoaPto
        Dim xSQL As String = ""
        Dim xdSet As ADODB.Recordset

        oPessoa = New o77PessoaPto

        If mCnx Is Nothing Then
            Err.Raise(1002, ctObj & "AFDGravaTR3", , ctErr)
        End If

        If mTipoBanco = -1 Then
            Err.Raise(1020, ctObj & "AFDGravaTR3", , ctErr)
        End If
        ' A missing REP serial becomes seventeen zeros, written back onto the caller's object.
        If oAFDTR3.NroFabricaREP = "" Then oAFDTR3.NroFabricaREP = VB6Methods.String6(17, "0")


        xSQL = "SELECT * FROM CPA_AFD_TR3 WHERE Competencia = %" & oAFDTR3.Competencia & _
        " AND NroPIS = $[" & oAFDTR3.NroPIS & _
        "] AND DataMarcacao = @" & oAFDTR3.DataMarcacao & _
        " AND HoraMarcacao = $[" & oAFDTR3.HoraMarcacao & "]"
        With oSQL
            If .CR_Traduz(xSQL, False) Then
                xdSet = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Err.Raise(1019, ctObj & "AFDGravaTR3", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
            End If
        End With

        If xdSet.EOF Then

            '****** inclusao
            xSQL = "INSERT INTO CPA_AFD_TR3 (Competencia, NroPIS, DataMarcacao, HoraMarcacao, Desconsidera, NroFabricaREP, PontoWEB, CodPessoa) "
            xSQL = xSQL & " VALUES ("
            xSQL = xSQL & "%" & oAFDTR3.Competencia & ","
            xSQL = xSQL & "$[" & oAFDTR3.NroPIS & "],"
            xSQL = xSQL & "@" & oAFDTR3.DataMarcacao & ","
            xSQL = xSQL & "$[" & oAFDTR3.HoraMarcacao & "],"
            ' Desconsidera is inserted as 0; PontoWEB goes through Val("0" & x), so 1 gives 1 and
            ' an empty value gives 0.
            xSQL = xSQL & "%" & "0,"
            xSQL = xSQL & "$[" & oAFDTR3.NroFabricaREP & "],"
            xSQL = xSQL & "%" & Val(CStr(0) & oAFDTR3.PontoWEB) & ","
            xSQL = xSQL & "%" & oAFDTR3.CodPessoa & ")"

            With oSQL
                If .CR_Traduz(xSQL, False) Then
                    mCnx.Execute(.CR_SQLGerado)
                Else
                    Err.Raise(1019, ctObj & "AFDGravaTR3", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
                End If
            End With
        End If

    End Sub
    ''' <summary>
    ''' Deletes markings of a PIS in the record's competência that carry the record's PontoWEB
    ''' value. With pLimpa False all of them go; with True only the one at the record's date and
    ''' hour.
    ''' </summary>
    Public Sub AFDExcluiTR3Web(ByRef oAFDTR3 As o77AFDTR3, ByRef pLimpa As Boolean)
        Dim xSQL As String = ""

        If mCnx Is Nothing Then
            Err.Raise(1002, ctObj & "AFDExcluiTR3Web", , ctErr)
        End If

        If mTipoBanco = -1 Then
            Err.Raise(1020, ctObj & "AFDExcluiTR3Web", , ctErr)
        End If

        'Exclusão das marcações digitadas pelo H-Tool Web
        xSQL = "DELETE FROM CPA_AFD_TR3 WHERE Competencia = %" & oAFDTR3.Competencia & _
        " AND NroPIS = $[" & oAFDTR3.NroPIS & "] AND PontoWEB = %" & oAFDTR3.PontoWEB
        If pLimpa = True Then
            'Exclusão por data e hora da marcação, para manter as marcações válidas do cartão
            xSQL = xSQL & " AND DataMarcacao = @" & oAFDTR3.DataMarcacao & " AND HoraMarcacao = $[" & oAFDTR3.HoraMarcacao & "]"
        End If
        With oSQL
            If .CR_Traduz(xSQL, False) Then
                mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Err.Raise(1019, ctObj & "AFDExcluiTR3Web", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
            End If
        End With

    End Sub
    ''' <summary>
    ''' Inserts a type-4 record holding DataAntesAjuste/HoraAntesAjuste and
    ''' DataAjustada/HoraAjustada, keyed by Competencia and Sequencia; an existing pair is not
    ''' overwritten.
    ''' </summary>
    Public Sub AFDGravaTR4(ByRef oAFDTR4 As o77AFDTR4)
        Dim oPessoa As o77PessoaPto
        Dim xSQL As String = ""
        Dim xdSet As ADODB.Recordset

        oPessoa = New o77PessoaPto

        If mCnx Is Nothing Then
            Err.Raise(1002, ctObj & "AFDGravaTR4", , ctErr)
        End If

        If mTipoBanco = -1 Then
            Err.Raise(1020, ctObj & "AFDGravaTR4", , ctErr)
        End If

        xSQL = "SELECT * FROM CPA_AFD_TR4 WHERE Competencia = %" & oAFDTR4.Competencia & " AND Sequencia =%" & oAFDTR4.Sequencia
        With oSQL
            If .CR_Traduz(xSQL, False) Then
                xdSet = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Err.Raise(1019, ctObj & "AFDGravaTR4", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
            End If
        End With
        '
        If xdSet.EOF Then
            '****** inclusao
            xSQL = "INSERT INTO CPA_AFD_TR4 "
            xSQL = xSQL & " VALUES ("
            xSQL = xSQL & "%" & oAFDTR4.Competencia & ","
            xSQL = xSQL & "%" & oAFDTR4.Sequencia & ","
            xSQL = xSQL & "@" & oAFDTR4.DataAntesAjuste & ","
            xSQL = xSQL & "$[" & oAFDTR4.HoraAntesAjuste & "],"
            xSQL = xSQL & "@" & oAFDTR4.DataAjustada & ","
            xSQL = xSQL & "$[" & oAFDTR4.HoraAjustada & "])"

            With oSQL
                If .CR_Traduz(xSQL, False) Then
                    mCnx.Execute(.CR_SQLGerado)
                Else
                    Err.Raise(1019, ctObj & "AFDGravaTR4", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
                End If
            End With
        End If

    End Sub
    ''' <summary>
    ''' Inserts a type-5 record with operation, PIS and employee name, keyed by Competencia and
    ''' Sequencia; an existing pair is skipped.
    ''' </summary>
    Public Sub AFDGravaTR5(ByRef oAFDTR5 As o77AFDTR5)
        Dim oPessoa As o77PessoaPto
        Dim xSQL As String = ""
        Dim xdSet As ADODB.Recordset

        oPessoa = New o77PessoaPto

        If mCnx Is Nothing Then
            Err.Raise(1002, ctObj & "AFDGravaTR5", , ctErr)
        End If

        If mTipoBanco = -1 Then
            Err.Raise(1020, ctObj & "AFDGravaTR5", , ctErr)
        End If
        '
        xSQL = "SELECT * FROM CPA_AFD_TR5 WHERE Competencia = %" & oAFDTR5.Competencia & " AND Sequencia =%" & oAFDTR5.Sequencia
        With oSQL
            If .CR_Traduz(xSQL, False) Then
                xdSet = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Err.Raise(1019, ctObj & "AFDGravaTR5", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
            End If
        End With
        '
        If xdSet.EOF Then
            ' inclusao de novo empregado
            xSQL = "INSERT INTO CPA_AFD_TR5 "
            xSQL = xSQL & " VALUES ("
            xSQL = xSQL & "%" & oAFDTR5.Competencia & ","
            xSQL = xSQL & "%" & oAFDTR5.Sequencia & ","
            xSQL = xSQL & "@" & oAFDTR5.DataGravacao & ","
            xSQL = xSQL & "$[" & oAFDTR5.HoraGravacao & "],"
            xSQL = xSQL & "$[" & oAFDTR5.TipoOperacao & "],"
            xSQL = xSQL & "$[" & oAFDTR5.NroPIS & "],"
            xSQL = xSQL & "$[" & oAFDTR5.NomeEmpregado & "])"
            '
            With oSQL
                If .CR_Traduz(xSQL, False) Then
                    mCnx.Execute(.CR_SQLGerado)
                Else
                    Err.Raise(1019, ctObj & "AFDGravaTR5", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
                End If
            End With
        End If
        '
    End Sub
    ''' <summary>
    ''' Inserts the type-9 counts of type-2 to type-5 records, keyed by Competencia and Sequencia;
    ''' an existing pair is skipped. BuscaAFDTR9 later sums the type-3 column across these rows.
    ''' </summary>
    Public Sub AFDGravaTR9(ByRef oAFDTR9 As o77AFDTR9)
        Dim oPessoa As o77PessoaPto
        Dim xSQL As String = ""
        Dim xdSet As ADODB.Recordset

        oPessoa = New o77PessoaPto

        If mCnx Is Nothing Then
            Err.Raise(1002, ctObj & "AFDGravaTR9", , ctErr)
        End If

        If mTipoBanco = -1 Then
            Err.Raise(1020, ctObj & "AFDGravaTR9", , ctErr)
        End If

        xSQL = "SELECT * FROM CPA_AFD_TR9" & _
              " WHERE Competencia = %" & oAFDTR9.Competencia & _
              " AND Sequencia =%" & oAFDTR9.Sequencia
        With oSQL
            If .CR_Traduz(xSQL, False) Then
                xdSet = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Err.Raise(1019, ctObj & "AFDGravaTR9", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
            End If
        End With

        If xdSet.EOF Then
            '****** inclusao 
            xSQL = "INSERT INTO CPA_AFD_TR9 "
            xSQL = xSQL & " VALUES ("
            xSQL = xSQL & "%" & oAFDTR9.Competencia & ","
            xSQL = xSQL & "%" & oAFDTR9.Sequencia & ","
            xSQL = xSQL & "%" & oAFDTR9.QuantosTR2 & ","
            xSQL = xSQL & "%" & oAFDTR9.QuantosTR3 & ","
            xSQL = xSQL & "%" & oAFDTR9.QuantosTR4 & ","
            xSQL = xSQL & "%" & oAFDTR9.QuantosTR5 & ")"
            '
            With oSQL
                If .CR_Traduz(xSQL, False) Then
                    mCnx.Execute(.CR_SQLGerado)
                Else
                    Err.Raise(1019, ctObj & "AFDGravaTR9", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
                End If
            End With
        End If
    End Sub
    ''' <summary>
    ''' Reads the TR1 record of mCompetencia into a new o77AFDTR1; when none exists the empty object
    ''' is returned. This method does not test mCompetencia for 0.
    ''' </summary>
    Public Function BuscaAFDTR1() As o77AFDTR1
        Dim oAFDTR1 As o77AFDTR1
        Dim xdSet As ADODB.Recordset
        Dim xSQL As String = ""


        oAFDTR1 = New o77AFDTR1

        If mCnx Is Nothing Then
            Err.Raise(1002, ctObj & "BuscaAFDTR1", , ctErr)
        End If

        If mTipoBanco = -1 Then
            Err.Raise(1020, ctObj & "BuscaAFDTR1", , ctErr)
        End If

        Err.Clear()
        '
        xSQL = "SELECT * FROM CPA_AFD_TR1 WHERE Competencia =%" & mCompetencia

        With oSQL
            If .CR_Traduz(xSQL, False) Then
                xdSet = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Err.Raise(1019, ctObj & "BuscaAFDTR1", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
            End If
        End With

        '
        If Not xdSet.EOF Then
            oAFDTR1.Competencia = mCompetencia
            ' 0 & value prefixes the text with 0 so a Null field still gives a numeric text, e.g.
            ' 2 becomes 02.
            oAFDTR1.TipoEmpregador = 0 & xdSet.Fields("TipoEmpregador").Value
            oAFDTR1.CNPJCPF = "" & xdSet.Fields("NroCadRF").Value
            oAFDTR1.CEI = "" & xdSet.Fields("NroCEI").Value
            oAFDTR1.RazaoSocial = "" & xdSet.Fields("RazaoSocial").Value
            oAFDTR1.NroFabREP = "" & xdSet.Fields("NroFabricaREP").Value

            'assume o formato correto **** pois o banco nao grava a data no formato original
            oAFDTR1.DataInicial = VB6Methods.Format6("" & xdSet.Fields("DataInicial").Value, "dd/mm/yyyy", 0, 0)

            ' DataFinal is copied as stored, without the dd/mm/yyyy reformatting given to the
            ' other two dates.
            oAFDTR1.DataFinal = "" & xdSet.Fields("DataFinal").Value

            oAFDTR1.DataGeracao = VB6Methods.Format6("" & xdSet.Fields("DataGeracao").Value, "dd/mm/yyyy", 0, 0)

            oAFDTR1.HoraGeracao = "" & xdSet.Fields("HoraGeracao").Value
            oAFDTR1.Sequencia = 0 & xdSet.Fields("Sequencia").Value
            VB6Methods.DoEvents6()
        End If
        '
        xdSet.Close()

        xdSet = Nothing

        '   devolve o campo
        BuscaAFDTR1 = oAFDTR1

    End Function

    ''' <summary>
    ''' Returns an o77AFDTR9 whose QuantosTR3 is the sum of QuantRegTipo3 over every TR9 row of
    ''' mCompetencia.
    ''' </summary>
    Public Function BuscaAFDTR9() As o77AFDTR9
        Dim oAFDTR9 As o77AFDTR9
        Dim xdSet As ADODB.Recordset
        Dim xSQL As String = ""


        oAFDTR9 = New o77AFDTR9

        If mCnx Is Nothing Then
            Err.Raise(1002, ctObj & "BuscaAFDTR9", , ctErr)
        End If

        If mTipoBanco = -1 Then
            Err.Raise(1020, ctObj & "BuscaAFDTR9", , ctErr)
        End If

        Err.Clear()
        '
        xSQL = "SELECT SUM(QuantRegTipo3) AS Q FROM CPA_AFD_TR9 WHERE Competencia =%" & mCompetencia

        With oSQL
            If .CR_Traduz(xSQL, False) Then
                xdSet = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Err.Raise(1019, ctObj & "BuscaAFDTR9", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
            End If
        End With

        '
        If Not xdSet.EOF Then
            oAFDTR9.Competencia = mCompetencia
            ' SUM returns one row even without matches, holding Null then; Val("0" & value) turns
            ' that into 0.
            oAFDTR9.QuantosTR3 = Val("0" & xdSet.Fields("Q").Value)
            VB6Methods.DoEvents6()
        End If
        '
        xdSet.Close()
        '
        xdSet = Nothing
        '   devolve o campo
        BuscaAFDTR9 = oAFDTR9

    End Function
    ''' <summary>
    ''' Returns the AFDT markings of a PIS on one date in mCompetencia, in hour order, or Nothing
    ''' when there are none. An empty pHora returns the whole day.
    ''' </summary>
    Public Function AFDTBuscaTR2(ByVal pNroPis As String, ByVal pData As String, ByVal pHora As String) As Collection
        Dim oAFDTTR2 As o77AFDTTR2
        Dim xdSet As ADODB.Recordset
        Dim xSQL As String = ""

        AFDTBuscaTR2 = New Collection

        If mCnx Is Nothing Then
            Err.Raise(1002, ctObj & "AFDTBuscaTR2", , ctErr)
        End If

        If mTipoBanco = -1 Then
            Err.Raise(1020, ctObj & "AFDTBuscaTR2", , ctErr)
        End If

        If mCompetencia = 0 Then
            Err.Raise(535, ctObj & "AFDTBuscaTR2", , ctErr)
            Exit Function
        End If

        Err.Clear()
        '
        AFDTBuscaTR2 = Nothing

        ' The result was set to Nothing just before; it is recreated on the first row read, which
        ' is why no rows gives Nothing instead of an empty Collection.
        xSQL = "SELECT * FROM CPA_AFDT_TR2"
        xSQL = xSQL & " WHERE Competencia = %" & mCompetencia
        xSQL = xSQL & " AND DataMarcacao = @" & pData
        If pHora <> "" Then
            xSQL = xSQL & " AND HoraMarcacao = $[" & pHora & "]"
        End If
        xSQL = xSQL & " AND NroPIS = $[" & pNroPis & "]"
        xSQL = xSQL & " ORDER BY HoraMarcacao"

        With oSQL
            If .CR_Traduz(xSQL, False) Then
                xdSet = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Err.Raise(1019, ctObj & "AFDTBuscaTR2", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
            End If
        End With


        Do While Not xdSet.EOF
            oAFDTTR2 = New o77AFDTTR2
            oAFDTTR2.Competencia = mCompetencia
            ' NroPIS is taken from the argument rather than the row; the WHERE makes the two
            ' equal.
            oAFDTTR2.NroPIS = pNroPis
            oAFDTTR2.DataMarcacao = VB6Methods.Format6("" & xdSet.Fields("DataMarcacao").Value, "dd/mm/yyyy", 0, 0)
            oAFDTTR2.HoraMarcacao = "" & xdSet.Fields("HoraMarcacao").Value
            oAFDTTR2.NroFabREP = "" & xdSet.Fields("NroFabREP").Value
            oAFDTTR2.NroSeqEmpregado = xdSet.Fields("NroSeqEmpregado").Value
            oAFDTTR2.TipoMarcacao = "" & xdSet.Fields("TipoMarcacao").Value
            oAFDTTR2.TipoOperacao = "" & xdSet.Fields("TipoOperacao").Value
            oAFDTTR2.Motivo = "" & xdSet.Fields("Motivo").Value

            If AFDTBuscaTR2 Is Nothing Then AFDTBuscaTR2 = New Collection
            AFDTBuscaTR2.Add(oAFDTTR2)

            xdSet.MoveNext()
            VB6Methods.DoEvents6()
        Loop

        xdSet.Close()
        xdSet = Nothing

    End Function
    ''' <summary>
    ''' Returns motives as o77AFDTMotivo objects: one code when pCodigo is above 0, otherwise all
    ''' codes in order. An empty result is Nothing, not an empty Collection.
    ''' </summary>
    Public Function AFDTMotivos(ByVal pCodigo As Short) As Collection
        Dim oAFDTMotivo As o77AFDTMotivo
        Dim xSQL As String = ""
        Dim xdSet As ADODB.Recordset

        If mCnx Is Nothing Then
            Err.Raise(1002, ctObj & "AFDTMotivos", , ctErr)
        End If

        If mTipoBanco = -1 Then
            Err.Raise(1020, ctObj & "AFDTMotivos", , ctErr)
        End If

        Err.Clear()
        '
        xSQL = "SELECT * FROM CPA_AFDT_MOTIVO"
        If pCodigo > 0 Then
            xSQL = xSQL & " WHERE Codigo = %" & pCodigo
        Else
            xSQL = xSQL & " ORDER BY  Codigo"
        End If
        With oSQL
            If .CR_Traduz(xSQL, False) Then
                xdSet = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Err.Raise(1019, ctObj & "AFDTMotivos", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
            End If
        End With
        '
        If Not xdSet.EOF Then
            AFDTMotivos = New Collection
            Do While Not xdSet.EOF
                oAFDTMotivo = New o77AFDTMotivo
                oAFDTMotivo.Codigo = xdSet.Fields("Codigo").Value
                oAFDTMotivo.Descricao = "" & xdSet.Fields("Descricao").Value
                AFDTMotivos.Add(oAFDTMotivo)
                xdSet.MoveNext()
                VB6Methods.DoEvents6()
            Loop
        Else
            AFDTMotivos = Nothing
        End If
        '
        xdSet.Close()
        xdSet = Nothing
    End Function
    ''' <summary>
    ''' Upserts a motive by Codigo: inserts code and description for a new code, or updates only the
    ''' description of an existing one.
    ''' </summary>
    Public Sub AFDTGravaMotivo(ByRef pMotivo As o77AFDTMotivo)
        Dim xSQL As String = ""
        Dim xdSet As ADODB.Recordset

        If mCnx Is Nothing Then
            Err.Raise(1002, ctObj & "AFDTGravaMotivo", , ctErr)
        End If

        If mTipoBanco = -1 Then
            Err.Raise(1020, ctObj & "AFDTGravaMotivo", , ctErr)
        End If
        '
        xSQL = "SELECT * FROM CPA_AFDT_MOTIVO WHERE Codigo = %" & pMotivo.Codigo
        With oSQL
            If .CR_Traduz(xSQL, False) Then
                xdSet = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Err.Raise(1019, ctObj & "AFDTGravaMotivo", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
            End If
        End With
        '
        If xdSet.EOF Then
            '****** inclusao 
            xSQL = "INSERT INTO CPA_AFDT_MOTIVO "
            xSQL = xSQL & " VALUES ("
            xSQL = xSQL & "%" & pMotivo.Codigo & ","
            xSQL = xSQL & "$[" & pMotivo.Descricao & "])"
        Else
            '****** alteracao 
            xSQL = "UPDATE CPA_AFDT_MOTIVO"
            xSQL = xSQL & " SET Descricao= $[" & pMotivo.Descricao & "]"
            xSQL = xSQL & " WHERE Codigo = %" & pMotivo.Codigo
        End If
        With oSQL
            If .CR_Traduz(xSQL, False) Then
                mCnx.Execute(.CR_SQLGerado)
            Else
                Err.Raise(1019, ctObj & "AFDTGravaMotivo", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
            End If
        End With
        '
        xdSet = Nothing
    End Sub
    ''' <summary>
    ''' Deletes the motive row with that code from CPA_AFDT_MOTIVO.
    ''' </summary>
    Public Sub AFDTRemoveMotivo(ByVal pCodigo As Short)
        Dim xSQL As String = ""

        If mCnx Is Nothing Then
            Err.Raise(1002, ctObj & "AFDTRemoveMotivo", , ctErr)
        End If

        If mTipoBanco = -1 Then
            Err.Raise(1020, ctObj & "AFDTRemoveMotivo", , ctErr)
        End If

        xSQL = "DELETE FROM CPA_AFDT_MOTIVO WHERE Codigo = %" & pCodigo

        With oSQL
            If .CR_Traduz(xSQL, False) Then
                mCnx.Execute(.CR_SQLGerado)
            Else
                Err.Raise(1019, ctObj & "AFDTRemoveMotivo", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
            End If
        End With
        '
    End Sub
    ''' <summary>
    ''' Next free motive code as MAX(Codigo)+1: codes 1, 2 and 7 give 8; an empty table gives Null
    ''' and so 1. The -1 set below stays only if the query returns no row.
    ''' </summary>
    Public Function AFDTProximoMotivo() As Short
        Dim xSQL As String = ""
        Dim xdSet As ADODB.Recordset

        If mCnx Is Nothing Then
            Err.Raise(1002, ctObj & "AFDTProximoMotivo", , ctErr)
        End If

        If mTipoBanco = -1 Then
            Err.Raise(1020, ctObj & "AFDTProximoMotivo", , ctErr)
        End If
        '
        AFDTProximoMotivo = -1

        xSQL = "SELECT MAX(Codigo) as M FROM CPA_AFDT_MOTIVO"

        With oSQL
            If .CR_Traduz(xSQL, False) Then
                xdSet = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Err.Raise(1019, ctObj & "AFDTProximoMotivo", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
            End If
        End With

        If Not xdSet.EOF Then
            If IsDBNull(xdSet.Fields("m").Value) Then
                AFDTProximoMotivo = 1
            Else
                AFDTProximoMotivo = xdSet.Fields("m").Value + 1
            End If
        End If
        '
        xdSet = Nothing
    End Function
    ''' <summary>
    ''' Normalises an hour or percentage text for the ACJEF type-3 line: trims it, turns empty into
    ''' 0000 and right-pads shorter values with zeros, e.g. " 12" gives 1200; values of four or more
    ''' characters pass unchanged, e.g. 12345.
    ''' </summary>
    Private Function fTestaValor(ByVal pArg As String) As String
        Dim xRtn As String

        xRtn = Trim(pArg)

        If xRtn = "" Then
            xRtn = "0000"
        End If

        If VB6Methods.Len6(xRtn) < 4 Then
            xRtn = xRtn & VB6Methods.String6(4 - VB6Methods.Len6(xRtn), "0")
        End If
        fTestaValor = xRtn
    End Function
    ''' <summary>
    ''' Rebuilds CPA_ACJEF_TR2 for the current month: deletes that competência, then inserts one row
    ''' per CodigoCJEF taken from schedules with any turn time above zero, converting each integer
    ''' time with ConvInt2Hora.
    ''' </summary>
    Private Sub sACJEFGeraTR2()
        Dim xSQL As String = ""
        Dim MyOK1 As ADODB.Recordset
        Dim MyOK2 As ADODB.Recordset = Nothing
        Dim co As o77CadHorario

        co = New o77CadHorario

        '
        If mCnx Is Nothing Then
            Err.Raise(1002, ctObj & "sACJEFGeraTR2", , ctErr)
        End If

        If mTipoBanco = -1 Then
            Err.Raise(1020, ctObj & "sACJEFGeraTR2", , ctErr)
        End If
        ' Sets the same current-month competência as ACJEFGeraArquivo, so both agree on which TR2
        ' rows are deleted, filled and then read.
        mCompetencia = VB.Year(VB.Today) & VB6Methods.Format6(VB.Month(VB.Today), "00", 0, 0)


        ' *******************************************************************************************
        '  1   Exclui todos os registros do CPA_ACJEF_TR2 da competencia
        '      de modo a manter apenas as ultimas marcacoes existentes
        '      a competencia de envio origina

        xSQL = "DELETE FROM CPA_ACJEF_TR2 WHERE Competencia =%" & mCompetencia
        With oSQL
            If .CR_Traduz(xSQL, False) Then
                mCnx.Execute(.CR_SQLGerado)
            Else
                Err.Raise(1019, ctObj & "sACJEFGeraTR2", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
            End If
        End With

        ' ************************************************************************************
        '   2   Busca os horarios com jornada definida
        ' ************************************************************************************
        xSQL = "select distinct c.CodHorario,c.CodigoCJEF,j.Turno1Inicio,j.Turno1Fim,j.Turno2Inicio,j.Turno2Fim"
        xSQL = xSQL & " from  CPA_HORARIO c, CPA_HORARIO_JORNADA j"
        xSQL = xSQL & " Where c.CodEmpHorario = j.CodEmpHorario"
        xSQL = xSQL & " and c.CodHorario=j.CodHorario"
        xSQL = xSQL & " and (j.Turno1Inicio>0 or j.Turno1Fim>0 or j.Turno2Inicio>0 or j.Turno2Fim>0)"
        ' Order matters: for each CodigoCJEF the first row in this order is inserted and later
        ' rows with the same code are skipped by the lookup below, e.g. two schedules sharing a
        ' code keep the one with the earliest Turno1Inicio.
        xSQL = xSQL & " order by c.CodigoCJEF,j.Turno1Inicio,j.Turno1Fim,j.Turno2Inicio desc ,j.Turno2Fim"

        With oSQL
            ' This is the one CR_Traduz call in the class passing True as its second argument.
            If .CR_Traduz(xSQL, True) Then
                MyOK1 = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Err.Raise(1019, ctObj & "sACJEFGeraTR2", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
            End If
        End With
        Do While Not MyOK1.EOF
            ' procura se já tem
            xSQL = "Select * from CPA_ACJEF_TR2 where Competencia =%" & mCompetencia
            xSQL = xSQL & " and CodHorario=$[" & MyOK1.Fields("CodigoCJEF").Value & "]"
            With oSQL
                If .CR_Traduz(xSQL, False) Then
                    MyOK2 = mCnx.Execute(.CR_SQLGerado, , 0)
                Else
                    Err.Raise(1019, ctObj & "sACJEFGeraTR2", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
                End If
            End With
            ' Inserts only when the code is not yet stored for this competência; the lookup
            ' recordset is closed for every schedule row, inserted or not.
            If MyOK2.EOF Then
                xSQL = "INSERT INTO CPA_ACJEF_TR2 VALUES("
                xSQL = xSQL & "%" & mCompetencia
                xSQL = xSQL & ",%" & MyOK1.Fields("CodigoCJEF").Value
                xSQL = xSQL & ",$[" & co.ConvInt2Hora(MyOK1.Fields("Turno1Inicio").Value, "")
                xSQL = xSQL & "],$[" & co.ConvInt2Hora(MyOK1.Fields("Turno1Fim").Value, "")
                xSQL = xSQL & "],$[" & co.ConvInt2Hora(MyOK1.Fields("Turno2Inicio").Value, "")
                xSQL = xSQL & "],$[" & co.ConvInt2Hora(MyOK1.Fields("Turno2Fim").Value, "") & "])"

                With oSQL
                    If .CR_Traduz(xSQL, False) Then
                        mCnx.Execute(.CR_SQLGerado)
                    Else
                        Err.Raise(1019, ctObj & "sACJEFGeraTR2", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
                    End If
                End With

            End If
            MyOK2.Close()
            MyOK1.MoveNext()
            VB6Methods.DoEvents6()
        Loop

        MyOK1.Close()
        MyOK1 = Nothing

    End Sub
    ''' <summary>
    ''' Rebuilds CPA_ACJEF_TR3 for the competências spanning DataInicio to DataFim: deletes them,
    ''' then for each CPA_IMAGEM_PONTO day of the company's people in pFilial reads that day's
    ''' CPA_OCORRENCIA_PONTO rows, folds them into one o77ACJEFTR3 and saves it with ACJEFGravaTR3.
    ''' Days without occurrences produce no record. Progress advances one step per day row.
    ''' </summary>
    Private Sub sACJEFGeraTR3(ByVal pFilial As Short)
        Dim xSQL As String = ""
        Dim MyOK1 As ADODB.Recordset
        Dim MyOK2 As ADODB.Recordset
        Dim co As o77CadHorario
        Dim regTr3 As o77ACJEFTR3

        Dim mAns As Object
        Dim nRegistros As Integer
        Dim KR As Short
        Dim mprcButton As Object
        Dim auxHora As String = ""

        Dim xPerc As Single

        co = New o77CadHorario
        regTr3 = New o77ACJEFTR3

        '
        If mCnx Is Nothing Then
            Err.Raise(1002, ctObj & "sACJEFGeraTR3", , ctErr)
        End If

        If mTipoBanco = -1 Then
            Err.Raise(1020, ctObj & "sACJEFGeraTR3", , ctErr)
        End If

        ' *******************************************************************************************
        '  1   Exclui todos os registros do CPA_ACJEF_TR3 do periodo
        '      de modo a manter apenas as ultimas marcacoes existentes
        '      a competencia de envio origina

        xSQL = "DELETE FROM CPA_ACJEF_TR3 WHERE Competencia >=%" & VB6Methods.Format6(DataInicio, "YYYYMM", 0, 0) & " and Competencia <=% " & VB6Methods.Format6(DataFim, "YYYYMM", 0, 0)

        With oSQL
            If .CR_Traduz(xSQL, False) Then
                mCnx.Execute(.CR_SQLGerado)
            Else
                Err.Raise(1019, ctObj & "sACJEFGeraTR3", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
            End If
        End With

        ' *******************************************************************************************
        '  2   Pega todas as pessoas com marcacao no periodo e na combinacao empresa/filial 
        '      informado
        '
        xSQL = "SELECT COUNT(I.CodPessoa) as total "
        ' Counts the day rows the main query returns, with the same joins and filters, to size
        ' each progress step.
        xSQL = xSQL & " FROM CPA_IMAGEM_PONTO I, CPA_HORARIO H, PESSOA_FISICA P,EMPRESA_DESCRITOR ED, MATRICULA_EXTERNA M"
        xSQL = xSQL & " WHERE I.CodHorario = H.CodHorario"
        xSQL = xSQL & " AND H.CodEmpHorario= ED.dcrCodEmpHorar"
        xSQL = xSQL & " AND I.CodPessoa=P.pfiCodPessoa"
        xSQL = xSQL & " AND I.CodPessoa=M.mteCodPessoa"
        xSQL = xSQL & " AND ED.dcrCodEmpresa=$[" & mCodEmpresa & "]"
        xSQL = xSQL & " AND M.mteNroFilial=%" & pFilial
        xSQL = xSQL & " AND (I.DataMarcada >=@" & DataInicio
        xSQL = xSQL & " AND I.DataMarcada <=@" & DataFim & ")"
        With oSQL
            If .CR_Traduz(xSQL, False) Then
                MyOK1 = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Err.Raise(1019, ctObj & "sACJEFGeraTR3", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
            End If
        End With

        ' When the count is 0, xPerc keeps its default 0, so every progress value passed is 0.
        nRegistros = 0
        If Val(MyOK1.Fields("Total").Value) > 0 Then
            xPerc = 100 / MyOK1.Fields("Total").Value
        End If

        xSQL = "SELECT I.*, H.CodigoCJEF,P.pfiPISNumeroDigito "
        xSQL = xSQL & " FROM CPA_IMAGEM_PONTO I, CPA_HORARIO H, PESSOA_FISICA P,"
        xSQL = xSQL & "EMPRESA_DESCRITOR ED, MATRICULA_EXTERNA M"
        xSQL = xSQL & " WHERE I.CodHorario = H.CodHorario"
        xSQL = xSQL & " AND H.CodEmpHorario= ED.dcrCodEmpHorar"
        xSQL = xSQL & " AND I.CodPessoa=P.pfiCodPessoa"
        xSQL = xSQL & " AND I.CodPessoa=M.mteCodPessoa"
        xSQL = xSQL & " AND ED.dcrCodEmpresa=$[" & mCodEmpresa & "]"
        xSQL = xSQL & " AND M.mteNroFilial=%" & pFilial
        xSQL = xSQL & " AND (I.DataMarcada >=@" & DataInicio
        xSQL = xSQL & " AND I.DataMarcada <=@" & DataFim & ")"
        ' Ordered by person and Indice so one person's days are processed together.
        xSQL = xSQL & " ORDER BY I.CodPessoa,I.Indice"
        With oSQL
            If .CR_Traduz(xSQL, False) Then
                MyOK1 = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Err.Raise(1019, ctObj & "sACJEFGeraTR3", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
            End If
        End With

        Do While Not MyOK1.EOF
            ' *****************************************************************************
            '      Ler as ocorrencias do funcionario
            xSQL = "SELECT O.*"
            xSQL = xSQL & " FROM CPA_OCORRENCIA_PONTO O"
            ' Occurrences are tied to the day by CodPessoa, Competencia and Indice taken from the
            ' current day row.
            xSQL = xSQL & " WHERE O.CodPessoa = %" & MyOK1.Fields("CodPessoa").Value
            xSQL = xSQL & " AND O.Competencia=%" & MyOK1.Fields("Competencia").Value
            xSQL = xSQL & " AND O.Indice = %" & MyOK1.Fields("Indice").Value
            xSQL = xSQL & " ORDER BY O.Indice, O.CodOcorrencia"

            With oSQL
                If .CR_Traduz(xSQL, False) Then
                    MyOK2 = mCnx.Execute(.CR_SQLGerado, , 0)
                Else
                    Err.Raise(1019, ctObj & "sACJEFGeraTR3", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
                End If
            End With

            ' *****************************************************************************
            '      Preencher o tipo 3 com quaisquer ocorrencias deste dia
            KR = 0
            ' A new record per day, so values from the previous day cannot carry into this one; KR
            ' restarts at 0 for the same reason.
            regTr3 = New o77ACJEFTR3

            If Not MyOK2.EOF Then
                Do While Not MyOK2.EOF
                    With regTr3
                        ' The key and schedule fields are reassigned for each occurrence, but all
                        ' come from the same day row, so they hold the same values each time.
                        .NroPIS = MyOK1.Fields("pfiPISNumeroDigito").Value
                        .Competencia = MyOK1.Fields("Competencia").Value
                        .DataInicio = MyOK1.Fields("DataMarcada").Value
                        .CodHorario = MyOK1.Fields("CodigoCJEF").Value
                        .HoraInicio = "" & MyOK1.Fields("T1Entrada").Value
                        auxHora = co.ConvInt2Hora(MyOK2.Fields("ValorOcorrencia").Value, "")
                        mAns = MyOK2.Fields("CodOcorrencia").Value
                        '
                        If mAns = 4 Then
                            .HorasDiurnas = auxHora
                        ElseIf mAns = 5 Then
                            .HorasNoturnas = auxHora
                        ElseIf mAns = 3 OrElse mAns = 6 Then
                            KR = KR + MyOK2.Fields("ValorOcorrencia").Value
                        ElseIf mAns = 8 Then
                            .HE1 = auxHora
                            .HE1Perc = 0
                            .HE1Modo = "D"
                        ElseIf mAns = 9 Then
                            .HE2 = auxHora
                            .HE2Perc = 0
                            .HE2Modo = "D"
                        ElseIf mAns = 10 Then
                            .HE3 = auxHora
                            .HE3Perc = 0
                            .HE3Modo = "D"
                        ElseIf mAns = 11 Then
                            .HE4 = auxHora
                            .HE4Perc = 0
                            .HE4Modo = "D"
                        ElseIf mAns = 12 Then
                            .HE1 = auxHora
                            .HE1Perc = 0
                            .HE1Modo = "N"
                        ElseIf mAns = 13 Then
                            .HE2 = auxHora
                            .HE2Perc = 0
                            .HE2Modo = "N"
                        ElseIf mAns = 14 Then
                            .HE3 = auxHora
                            .HE3Perc = 0
                            .HE3Modo = "N"
                        ElseIf mAns = 15 Then
                            .HE4 = auxHora
                            .HE4Perc = 0
                            .HE4Modo = "N"
                        End If
                        ' Balance and sign are fixed for every saved day: 0000 and crHorasAMaior.
                        .SaldoHoras = "0000"
                        .Compensacao = crEnumPtoCompensacao.crHorasAMaior
                    End With

                    MyOK2.MoveNext()
                    VB6Methods.DoEvents6()
                Loop

                ' KR sums codes 3 and 6 before a single conversion, e.g. values 30 and 15 give 45
                ' for ConvInt2Hora; KR is a Short, so a sum above 32767 raises an overflow.
                regTr3.HorasFaltas = co.ConvInt2Hora(KR, "")
                ACJEFGravaTR3(regTr3)


            End If
            MyOK2.Close()
            '
            MyOK1.MoveNext()
            VB6Methods.DoEvents6()
            '
            nRegistros = nRegistros + 1
            ' nRegistros counts processed day rows; with 400 rows xPerc is 0.25 and the 400th row
            ' reports 100.
            mprcButton = oProgresso.CR_SetProgresso("", nRegistros * xPerc)
        Loop
        ' *****************************************************************************
        '               F E C H A   T A B E L A   T R - 3 
        ' *****************************************************************************
        MyOK1.Close()
        MyOK1 = Nothing

    End Sub
    ''' <summary>
    ''' Sets Situacao on the web markings matching competência, PIS, date and hour; AFDLimpaTodo
    ''' resets it to 0 for a whole competência.
    ''' </summary>
    Public Sub AFDAtualizaTR3Web(ByRef oAFDTR3 As o77AFDTR3)
        Dim xSQL As String = ""

        If mCnx Is Nothing Then
            Err.Raise(1002, ctObj & "AFDAtualizaTR3Web", , ctErr)
        End If

        If mTipoBanco = -1 Then
            Err.Raise(1020, ctObj & "AFDAtualizaTR3Web", , ctErr)
        End If

        xSQL = "Update WEB_CPA_AFD_TR3 set situacao = %" & oAFDTR3.Situacao
        xSQL = xSQL & " where Competencia = %" & oAFDTR3.Competencia
        xSQL = xSQL & " and NroPIS = $[" & oAFDTR3.NroPIS & "]"
        xSQL = xSQL & " and DataMarcacao = @" & oAFDTR3.DataMarcacao
        xSQL = xSQL & " and HoraMarcacao = $[" & oAFDTR3.HoraMarcacao & "]"

        With oSQL
            If .CR_Traduz(xSQL, False) Then
                mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Err.Raise(1019, ctObj & "AFDAtualizaTR3Web", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
            End If
        End With

    End Sub
End Class
