' Each method here runs one or two SQL statements through the shared HSIS.BDConexao connection and
' turns the first row, or its absence, into a scalar result or a success flag. The
' ESTRUTURA_LOTACAO group treats a lotação code as ordered segments, each with a start position
' and a length, and derives masks, counts and positions from those rows. All methods trap runtime
' errors with On Error GoTo, set a sentinel such as -1, 0, "" or False, and jump to a shared exit
' label that closes the recordset where one is used. Text arguments have single quotes doubled
' before they go into SQL, while numeric arguments are concatenated as they are.
Option Strict Off
Option Explicit On

Imports ADODB
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6Files
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6VariantMethods

Partial Friend Class o77CRLib

    ''' <summary>
    ''' Returns pffValorSalario from PESSOA_FIS_FUNC for the person, or -1 when no row exists or an
    ''' error occurs; on error a message is also shown.
    ''' </summary>
    Public Function CR_f77GetSalario(ByVal pCodPessoa As Integer) As Double
        '------------------------------------------------------------------------------------------------------
        '   função que VALOR DO SALÁRIO da pessoa física
        '------------------------------------------------------------------------------------------------------
        On Error GoTo Trata_Erro

        Dim Rst As Recordset
        Dim i As Short

        Dim Sql As String = "SELECT pffValorSalario"
        ' The -1 sentinel is set before the query runs, so a person with no row returns -1 without
        ' any message.
        CR_f77GetSalario = -1

        Sql = Sql & " FROM PESSOA_FIS_FUNC"
        Sql = Sql & " WHERE pffCodPessoa = " & pCodPessoa

        Rst = HSIS.BDConexao.Execute(Sql)

        If Not Rst.EOF Then CR_f77GetSalario = Rst.Fields("pffValorSalario").Value

Trata_Sair:

        ' Rst is still Nothing if the error happened before Execute returned, and this check keeps
        ' the cleanup from raising again inside the handler path.
        If Not Rst Is Nothing Then Rst.Close()
        Rst = Nothing

        Exit Function

Trata_Erro:

        CR_f77GetSalario = -1

        i = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CR_f77GetSalario", 0)

        Resume Trata_Sair
    End Function

    ''' <summary>
    ''' Returns bcoTipoBancoAgencia for the bank/agency code: 0 when no row matches and -1 after an
    ''' error.
    ''' </summary>
    Public Function CR_f76GetTipoBanco(ByVal pCodBanco As String) As Short
        On Error GoTo Trata_Erro

        Dim Rst As Recordset
        Dim j As Short

        Dim Sql As String = "SELECT bcoTipoBancoAgencia FROM BANCO_AGENCIA"
        CR_f76GetTipoBanco = 0

        ' Quotes are doubled so a code such as AB'C is sent as 'AB''C' and stays a single literal.
        Sql = Sql & " WHERE bcoCodBancoAgencia='" & Replace(pCodBanco, "'", "''") & "'"

        Rst = HSIS.BDConexao.Execute(Sql)

        If Not Rst.EOF Then
            CR_f76GetTipoBanco = Rst.Fields("bcoTipoBancoAgencia").Value
        End If

Trata_Sair:

        If Not Rst Is Nothing Then Rst.Close()
        Rst = Nothing

        Exit Function

        '------------------------------------------------------------------------------------------------------
Trata_Erro:
        '------------------------------------------------------------------------------------------------------
        j = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Bancos: Tipo de Banco", 0)
        CR_f76GetTipoBanco = -1
        Resume Trata_Sair
    End Function

    ''' <summary>
    ''' Same lookup as CR_f76GetTipoBanco, but a row counts only when bcoHabilitado is 0 or Null. A
    ''' matching row with any other value gives 0, exactly as if the code did not exist.
    ''' </summary>
    Public Function CR_f76GetTipoBancoAtivo(ByVal pCodBanco As String) As Short
        On Error GoTo Trata_Erro

        Dim Rst As Recordset
        Dim j As Short

        Dim Sql As String = "SELECT bcoTipoBancoAgencia FROM BANCO_AGENCIA"
        CR_f76GetTipoBancoAtivo = 0

        Sql = Sql & " WHERE bcoCodBancoAgencia='" & Replace(pCodBanco, "'", "''") & "'"
        Sql = Sql & " AND (bcoHabilitado = 0 OR bcoHabilitado Is Null)"

        Rst = HSIS.BDConexao.Execute(Sql)

        If Not Rst.EOF Then
            CR_f76GetTipoBancoAtivo = Rst.Fields("bcoTipoBancoAgencia").Value
        End If

Trata_Sair:

        If Not Rst Is Nothing Then Rst.Close()
        Rst = Nothing

        Exit Function

        '------------------------------------------------------------------------------------------------------
Trata_Erro:
        '------------------------------------------------------------------------------------------------------
        j = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Bancos: Tipo de Banco Ativos", 0)
        CR_f76GetTipoBancoAtivo = -1
        Resume Trata_Sair
    End Function

    ''' <summary>
    ''' Returns pffRAISTpVinculo for the person as text, or "" when there is no row or an error
    ''' occurs.
    ''' </summary>
    Public Function CR_f76GetTpVincRais(ByVal pCodPessoa As Integer) As String
        '------------------------------------------------------------------------------------------------------
        '   função que pega o valor do Tipo Vinculo RAIS de acordo com a CTPS em CTPS_PESSOA_FISICA
        '------------------------------------------------------------------------------------------------------
        On Error GoTo Trata_Erro

        Dim Rst As Recordset
        Dim j As Short

        Dim Sql As String = "SELECT pffRAISTpVinculo FROM PESSOA_FIS_FUNC"
        CR_f76GetTpVincRais = ""

        Sql = Sql & " WHERE pffCodPessoa=" & pCodPessoa

        Rst = HSIS.BDConexao.Execute(Sql)

        If Not Rst.EOF Then
            ' Concatenating with "" makes a Null column come back as "" instead of failing the
            ' string conversion.
            CR_f76GetTpVincRais = "" & Rst.Fields("pffRAISTpVinculo").Value
        End If

Trata_Sair:

        If Not Rst Is Nothing Then Rst.Close()
        Rst = Nothing

        Exit Function

Trata_Erro:

        CR_f76GetTpVincRais = ""

        j = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Busca Tipo Vinculo RAIS", 0)

        Resume Trata_Sair
    End Function

    ''' <summary>
    ''' Looks up one ValorNivel from the salary table and returns it through rValor. The result is
    ''' True when the query ran, even if nothing was found, and False after an error. The company is
    ''' resolved through EMPRESA_DESCRITOR, where the row for mvarCodEmpresa supplies the
    ''' dcrCodEmpCargo used as CodEmpresa in the table joins.
    ''' </summary>
    Public Function CR_f76GetValorNivel(ByVal pCodGrupo As String, ByVal pCodTab As String, ByVal pDataVig As Object, ByVal PCodClasse As String, ByVal pNroNivel As Short, ByRef rValor As Double, Optional ByVal pTabVincSind As Short = 0, Optional ByVal pCodSind As String = "") As Boolean
        On Error GoTo Trata_Erro

        Dim rst As Recordset
        Dim i As Short

        Dim sSQL As String = "SELECT T.ValorNivel " & _
                             " FROM CES_TABSAL_NIVEL T, CES_TABSAL_HEADER TH, EMPRESA_DESCRITOR D"

        CR_f76GetValorNivel = False
        ' rValor is cleared first, so a missing row or a Null ValorNivel leaves 0 while the
        ' function still returns True.
        rValor = 0


        sSQL = sSQL & " WHERE T.CodEmpresa =D.dcrCodEmpCargo"
        sSQL = sSQL & " AND T.CodEmpresa=TH.CodEmpresa"
        sSQL = sSQL & " AND T.CodGrupo=TH.CodGrupo"
        sSQL = sSQL & " AND T.CodTabela=TH.CodTabela"

        sSQL = sSQL & " AND D.dcrCodEmpresa='" & Replace(mvarCodEmpresa, "'", "''") & "'"

        sSQL = sSQL & " AND T.CodGrupo ='" & Replace(pCodGrupo, "'", "''") & "'"
        sSQL = sSQL & " AND T.CodTabela ='" & Replace(pCodTab, "'", "''") & "'"
        ' The date literal is built by oLib.CR_FormatData for the class's mvarTipoBanco, so its
        ' syntax follows the configured database type.
        sSQL = sSQL & " AND T.DataVigencia = " & oLib.CR_FormatData(pDataVig, mvarTipoBanco)
        sSQL = sSQL & " AND T.CodClasse ='" & Replace(PCodClasse, "'", "''") & "'"
        sSQL = sSQL & " AND T.NroNivel = " & pNroNivel

        ' The header's union code is filtered only when pTabVincSind is 1. Any other value matches
        ' headers for every union.
        If pTabVincSind = 1 Then
            sSQL = sSQL & " AND TH.CodSindicato='" & Replace(pCodSind, "'", "''") & "'"
        End If

        rst = HSIS.BDConexao.Execute(sSQL)

        If Not rst.EOF Then
            If Not IsNull6(rst.Fields("ValorNivel").Value) Then
                rValor = rst.Fields("ValorNivel").Value
            End If
        End If

        ' This is reached only when no error occurred. On error the False set at the start
        ' remains.
        CR_f76GetValorNivel = True

Trata_Sair:

        If Not rst Is Nothing Then rst.Close()
        rst = Nothing

        Exit Function

Trata_Erro:
        i = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Função: GetValorNivel", 0)
        Resume Trata_Sair

    End Function

    ''' <summary>
    ''' Sets grpCompetRet to 0 in GPRS for one company, or for the whole table. It returns True
    ''' after the UPDATE runs and False after an error.
    ''' </summary>
    Public Function CR_f76InicializaValoresGPS(ByVal pCodEmpresa As String, ByVal pCompetIni As Integer, ByVal pCompetFim As Integer) As Boolean
        Dim sSql As String = ""
        Dim rst As ADODB.Recordset

        On Error GoTo TrataErro

        sSql = "UPDATE GPRS SET "
        sSql = sSql & "grpCompetRet = 0"

        ' A blank or all-space company code adds no WHERE, so every GPRS row is reset.
        If Trim(pCodEmpresa) <> "" Then
            sSql = sSql & " WHERE grpCodEmpresa = '" & Replace(pCodEmpresa, "'", "''") & "'"
        End If

        HSIS.BDConexao.Execute(sSql)

        CR_f76InicializaValoresGPS = True

TrataSai:

        If Not rst Is Nothing Then rst.Close()
        rst = Nothing
        Exit Function

TrataErro:

        oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Inicializa Valores GPS")
        CR_f76InicializaValoresGPS = False
        Resume TrataSai

    End Function

    ''' <summary>
    ''' Builds a format string from the lotação segments. For segment lengths 3, 1, 2 the loop
    ''' produces "00#\." then "0\." then "0#\.", giving "00#\.0\.0#" once the trailing separator is
    ''' removed.
    ''' </summary>
    Public Function CR_f76LotacaoFormato() As String
        Dim rst As ADODB.Recordset
        Dim sSql As String
        Dim sTmp As String

        On Error GoTo TrataErro

        ' Ordering by eslLotacaoNroSeql puts the segments in the same order as they appear in the
        ' code.
        sSql = "SELECT * FROM ESTRUTURA_LOTACAO ORDER BY eslLotacaoNroSeql ASC"
        sTmp = ""

        rst = HSIS.BDConexao.Execute(sSql)

        Do While Not rst.EOF
            ' A one-position segment becomes a single "0". A longer one becomes length-1 zeros
            ' followed by "#" in its last position.
            If rst.Fields("eslLotacaoQtdePos").Value = 1 Then
                sTmp = sTmp & String6(rst.Fields("eslLotacaoQtdePos").Value, "0") & "\."
            Else
                sTmp = sTmp & String6(rst.Fields("eslLotacaoQtdePos").Value - 1, "0")
                sTmp = sTmp & String6(1, "#") & "\."
            End If
            rst.MoveNext()
        Loop

        ' Each segment appends "\." (an escaped literal dot), so the last one is removed. An empty
        ' table leaves sTmp as "" and skips this.
        If Right(sTmp, 2) = "\." Then sTmp = Left(sTmp, Len6(sTmp) - 2)

TrataSAI:
        ' The result is assigned at the shared exit label, so the error handler only needs to
        ' clear sTmp before resuming here.
        CR_f76LotacaoFormato = sTmp

        If Not rst Is Nothing Then rst.Close()
        rst = Nothing

        Exit Function

TrataErro:

        sTmp = ""
        Resume TrataSAI
    End Function

    ''' <summary>
    ''' Inserts one segment into ESTRUTURA_LOTACAO: sequence 1, starting at position 1, 17 positions
    ''' long, named "Lotação", with eslReserva NULL. It returns True when the INSERT runs and False
    ''' after a reported error.
    ''' </summary>
    Public Function CR_f76LotacaoIncluiEstrutBasica() As Boolean
        Dim Sql As String
        Dim sLot As String
        Dim i As Short

        On Error GoTo Trata_Erro

        Sql = "INSERT INTO ESTRUTURA_LOTACAO("

        sLot = "Lotação"

        Sql = Sql & " eslLotacaoNroSeql,"
        Sql = Sql & " eslLotacaoPosInic,"
        Sql = Sql & " eslLotacaoQtdePos,"
        Sql = Sql & " eslLotacaoDenominacao,"
        Sql = Sql & "eslReserva)"

        Sql = Sql & " VALUES ("
        Sql = Sql & "1,"
        Sql = Sql & "1,"
        Sql = Sql & "17,"
        ' The name goes through oLib.CR_fCheckTexto before it is wrapped in quotes.
        Sql = Sql & "'" & oLib.CR_fCheckTexto(sLot) & "',NULL)"

        HSIS.BDConexao.Execute(Sql)

        CR_f76LotacaoIncluiEstrutBasica = True

Trata_Sair:
        Exit Function
Trata_Erro:
        i = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Inclui Estrutura Basica de Lotação", 0)
        CR_f76LotacaoIncluiEstrutBasica = False
        Resume Trata_Sair
    End Function

    ''' <summary>
    ''' Builds an input mask with one "#" per position. Segment lengths 3, 1, 2 give "###\.#\.##".
    ''' </summary>
    Public Function CR_f76LotacaoMascara() As String
        Dim rst As ADODB.Recordset
        Dim sSql As String
        Dim sTmp As String

        On Error GoTo TrataERRO

        sSql = "SELECT * FROM ESTRUTURA_LOTACAO ORDER BY eslLotacaoNroSeql ASC"
        sTmp = ""

        rst = HSIS.BDConexao.Execute(sSql)

        Do While Not rst.EOF
            sTmp = sTmp & String6(rst.Fields("eslLotacaoQtdePos").Value, "#") & "\."
            rst.MoveNext()
        Loop

        If Right(sTmp, 2) = "\." Then sTmp = Left(sTmp, Len6(sTmp) - 2)

TrataSAI:
        CR_f76LotacaoMascara = sTmp

        If Not rst Is Nothing Then rst.Close()
        rst = Nothing

        Exit Function

TrataERRO:

        sTmp = ""
        Resume TrataSAI
    End Function

    ''' <summary>
    ''' Returns eslLotacaoDenominacao for the given segment sequence, or "" when the sequence does
    ''' not exist or the query fails.
    ''' </summary>
    Public Function CR_f76LotacaoNomePosicao(ByVal pNroParam As Short) As String
        Dim rst As ADODB.Recordset
        Dim sSql As String

        On Error GoTo TrataERRO

        sSql = "SELECT * FROM ESTRUTURA_LOTACAO "
        sSql = sSql & " WHERE eslLotacaoNroSeql=" & pNroParam

        rst = HSIS.BDConexao.Execute(sSql)

        If rst.EOF Then
            CR_f76LotacaoNomePosicao = ""
        Else
            CR_f76LotacaoNomePosicao = rst.Fields("eslLotacaoDenominacao").Value
        End If

TrataSAI:

        If Not rst Is Nothing Then rst.Close()
        rst = Nothing

        Exit Function

TrataERRO:

        CR_f76LotacaoNomePosicao = ""
        Resume TrataSAI
    End Function


    ''' <summary>
    ''' Returns the last position occupied by the segment, computed as start + length - 1. A segment
    ''' starting at 4 with length 3 gives 6, and a missing segment or an error gives 0.
    ''' </summary>
    Public Function CR_f76LotacaoNroPosicoes(ByVal pNroParam As Short) As Short
        Dim rst As ADODB.Recordset
        Dim sSql As String = ""

        On Error GoTo TrataERRO

        sSql = "SELECT * FROM ESTRUTURA_LOTACAO "
        sSql = sSql & " WHERE eslLotacaoNroSeql=" & pNroParam

        rst = HSIS.BDConexao.Execute(sSql)

        If rst.EOF Then
            CR_f76LotacaoNroPosicoes = 0
        Else
            CR_f76LotacaoNroPosicoes = rst.Fields("eslLotacaoPosInic").Value + (rst.Fields("eslLotacaoQtdePos").Value - 1)
        End If

TrataSAI:
        If Not rst Is Nothing Then rst.Close()
        rst = Nothing

        Exit Function

TrataERRO:

        CR_f76LotacaoNroPosicoes = 0
        Resume TrataSAI
    End Function

    ''' <summary>
    ''' Returns the highest segment sequence number, or 0 when there are none.
    ''' </summary>
    Public Function CR_f76LotacaoNroQuebras() As Short
        Dim rst As ADODB.Recordset
        Dim sSql As String

        On Error GoTo TrataERRO

        sSql = "SELECT MAX(eslLotacaoNroSeql) AS M FROM ESTRUTURA_LOTACAO "
        rst = HSIS.BDConexao.Execute(sSql)

        If rst.EOF Then
            CR_f76LotacaoNroQuebras = 0
        Else
            ' An aggregate without GROUP BY returns one row even on an empty table, with M Null.
            ' Prefixing "0" turns Null into "0" → 0, and 5 into "05" → 5.
            CR_f76LotacaoNroQuebras = 0 & rst.Fields("M").Value
        End If

TrataSAI:
        If Not rst Is Nothing Then rst.Close()
        rst = Nothing

        Exit Function

TrataERRO:

        CR_f76LotacaoNroQuebras = 0
        Resume TrataSAI
    End Function


    ''' <summary>
    ''' Returns 1 and fills pPosIni and pQtdePos when the segment exists. When it is missing, all
    ''' three are 0. After an error only the return value is reset, and the ByRef arguments keep
    ''' whatever they held.
    ''' </summary>
    Public Function CR_f76LotacaoPosInicQtde(ByVal pNroParam As Short, ByRef pPosIni As Short, ByRef pQtdePos As Short) As Short
        Dim rst As ADODB.Recordset
        Dim sSql As String = ""

        On Error GoTo TrataERRO

        sSql = "SELECT * FROM ESTRUTURA_LOTACAO "
        sSql = sSql & " WHERE eslLotacaoNroSeql=" & pNroParam

        rst = HSIS.BDConexao.Execute(sSql)

        If rst.EOF Then
            CR_f76LotacaoPosInicQtde = 0
            pPosIni = 0
            pQtdePos = 0
        Else
            CR_f76LotacaoPosInicQtde = 1
            pPosIni = rst.Fields("eslLotacaoPosInic").Value
            pQtdePos = rst.Fields("eslLotacaoQtdePos").Value
        End If

TrataSAI:

        If Not rst Is Nothing Then rst.Close()
        rst = Nothing

        Exit Function

TrataERRO:

        CR_f76LotacaoPosInicQtde = 0
        Resume TrataSAI
    End Function

    ''' <summary>
    ''' Returns the total length of all segments. Lengths 3, 1, 2 give 6, and an empty table gives a
    ''' Null SUM, which the "0" prefix turns into 0.
    ''' </summary>
    Public Function CR_f76LotacaoTotalPosicoes() As Short
        Dim rst As ADODB.Recordset
        Dim sSql As String

        On Error GoTo TrataERRO

        sSql = "SELECT SUM(eslLotacaoQtdePos) AS S FROM ESTRUTURA_LOTACAO"
        rst = HSIS.BDConexao.Execute(sSql)

        If rst.EOF Then
            CR_f76LotacaoTotalPosicoes = 0
        Else
            CR_f76LotacaoTotalPosicoes = 0 & rst.Fields("s").Value
        End If

TrataSAI:

        If Not rst Is Nothing Then rst.Close()
        rst = Nothing

        Exit Function

TrataERRO:

        CR_f76LotacaoTotalPosicoes = 0
        Resume TrataSAI
    End Function

    ''' <summary>
    ''' Returns the ChaveAcesso stored for mvarNroModulo. When SIS_MODULO_LIBERADO is empty, the
    ''' table is first filled from the MITADEX.MOD file in HSIS.DiretorioRoot. The result is 0 when
    ''' no key applies and -1 after an error that is reported.
    ''' </summary>
    Public Function CR_f76ModuloLiberado() As Integer
        Dim rst As ADODB.Recordset

        Dim Sql As String

        Dim Arq As Short
        Dim Texto As String
        Dim sNro As String
        Dim sChave As String
        Dim iProduto As Integer

        Dim bOK As Boolean
        Dim i As Short

        On Error GoTo Trata_Erro

        Sql = "SELECT * FROM SIS_MODULO_LIBERADO "

        bOK = False
        ' -1 marks that no file handle is open, so the cleanup closes the file only if this branch
        ' opened it.
        Arq = -1
        Texto = ""
        sNro = ""
        sChave = ""
        CR_f76ModuloLiberado = -1

        rst = HSIS.BDConexao.Execute(Sql)

        If rst.EOF Then

            Arq = FreeFile6(0)
            FileOpen6((Arq), HSIS.DiretorioRoot & "MITADEX.MOD", OpenMode.Input)

            Do While Not (EOF6(Arq))

                Texto = FileLineInput6(Arq)

                ' Lines that start with "#" are skipped.
                If Not Left(Texto, 1) = "#" Then

                    ' Each line is read as number=key, so "5 = 1234" gives sNro "5" and sChave
                    ' "01234". A line with no "=" makes InStr return 0, Left receives a negative
                    ' length and raises, and control goes to the error handler.
                    sNro = Trim(Left(Texto, InStr(Texto, "=") - 1))
                    ' The "0" prefix keeps the VALUES list valid when the key text is empty,
                    ' storing 0 instead of leaving an empty slot.
                    sChave = "0" & Trim(Mid(Texto, InStr(Texto, "=") + 1))

                    ' Only these module numbers are inserted, and all other lines are read and
                    ' ignored.
                    If sNro = "2" Or sNro = "5" Or sNro = "7" Or sNro = "8" Or sNro = "10" Or sNro = "15" Then

                        Sql = "INSERT INTO SIS_MODULO_LIBERADO VALUES(" & sNro & "," & sChave & " )"

                        HSIS.BDConexao.Execute(Sql)

                        bOK = True

                    End If

                    ' Lets pending UI messages run while the file is read.
                    DoEvents6()

                End If

            Loop

        Else

            bOK = True

        End If
        ' 0 is the result unless the lookup below finds a key. This covers both a missing row and
        ' a file with no accepted lines, because bOK stays False in that case.
        CR_f76ModuloLiberado = 0

        If bOK Then

            Sql = "SELECT ChaveAcesso FROM SIS_MODULO_LIBERADO "
            Sql = Sql & " WHERE NroModulo = " & mvarNroModulo

            rst = HSIS.BDConexao.Execute(Sql)

            If Not rst.EOF Then

                CR_f76ModuloLiberado = rst.Fields("ChaveAcesso").Value

            End If

        End If

Trata_Sair:

        If Not rst Is Nothing Then rst.Close()
        rst = Nothing

        ' The file is closed here on every exit path, including after an error in the middle of
        ' reading.
        If Arq <> -1 Then

            FileClose6((Arq))

        End If

        Exit Function

Trata_Erro:

        ' Error 53 is "file not found". A missing MITADEX.MOD is silent and returns 0, while
        ' every other error is shown and returns -1.
        If Err.Number = 53 Then
            CR_f76ModuloLiberado = 0
            Resume Trata_Sair
        End If

        i = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Liberação do Módulo", 0)
        CR_f76ModuloLiberado = -1

        Resume Trata_Sair
    End Function

    ''' <summary>
    ''' Returns True when the person is a candidate in a different selective process for the same
    ''' lotação and cargo that starts after pDataInicio. Errors return False without a message.
    ''' </summary>
    Public Function CR_f76PartOutrProcSeletivo(ByVal pCodProcSeletivo As String, ByVal pDataInicio As Object, ByVal pCodPessoa As Integer, ByVal pCodLotacao As String, ByVal pCodcargo As String) As Boolean
        On Error GoTo Trata_Erro

        Dim Rst As Recordset

        Dim Sql As String = "SELECT * FROM RES_PROC_SELETIVO, RES_PROC_CANDIDATO"

        CR_f76PartOutrProcSeletivo = False

        Sql = Sql & " WHERE pslCodProcSeletivo = cnpCodProcesso"
        Sql = Sql & " AND cnpCodPessoa = " & pCodPessoa
        Sql = Sql & " AND pslCodProcSeletivo <> '" & Replace(pCodProcSeletivo, "'", "''") & "'"

        ' This date literal is formatted for HSIS.BDClasse, not for the class's mvarTipoBanco.
        Sql = Sql & " AND pslDataInicio > " & oLib.CR_FormatData(pDataInicio, HSIS.BDClasse)
        Sql = Sql & " AND pslCodLotacao = '" & Replace(pCodLotacao, "'", "''") & "'"
        Sql = Sql & " AND pslCodcargo = '" & Replace(pCodcargo, "'", "''") & "'"

        Sql = Sql & " ORDER BY pslDataInicio DESC"

        Rst = HSIS.BDConexao.Execute(Sql)

        CR_f76PartOutrProcSeletivo = False
        If Not Rst.EOF Then
            CR_f76PartOutrProcSeletivo = True
        End If

Trata_Sair:

        If Not Rst Is Nothing Then Rst.Close()
        Rst = Nothing

        Exit Function

Trata_Erro:

        CR_f76PartOutrProcSeletivo = False
        Resume Trata_Sair
    End Function

    ''' <summary>
    ''' Moves a bank/agency link in BANCO_GRUPO from pGrupoBancoAnt to pGrupoBanco. Going from group
    ''' 3 to 5 checks for (5, code), inserts it if it is missing, and then deletes (3, code).
    ''' </summary>
    Public Function CR_f76SalvaCodGrupoBanco(ByVal pCodBcoAg As String, ByVal pGrupoBanco As Short, ByVal pGrupoBancoAnt As Short) As Short
        Dim rst As ADODB.Recordset
        Dim Sql As String = ""

        On Error GoTo Trata_Erro

        CR_f76SalvaCodGrupoBanco = 0

        ' A new group of 0 adds nothing, so passing 0 with a non-zero old group only removes the
        ' old link.
        If pGrupoBanco <> 0 Then
            Sql = "SELECT * FROM BANCO_GRUPO"
            Sql = Sql & " WHERE "
            Sql = Sql & " bcgCodAgrup =" & pGrupoBanco
            Sql = Sql & " AND bcgCodBancoAgencia ='" & Replace(pCodBcoAg, "'", "''") & "'"

            rst = HSIS.BDConexao.Execute(Sql)

            ' The existence check stops a second identical link from being inserted when the same
            ' save is repeated.
            If rst.EOF Then
                Sql = "INSERT INTO BANCO_GRUPO "
                Sql = Sql & "("
                Sql = Sql & "bcgCodAgrup, "
                Sql = Sql & "bcgCodBancoAgencia"
                Sql = Sql & ")"
                Sql = Sql & " VALUES "
                Sql = Sql & "("
                Sql = Sql & pGrupoBanco & ", "
                Sql = Sql & "'" & Replace(pCodBcoAg, "'", "''") & "'"
                Sql = Sql & ")"

                HSIS.BDConexao.Execute(Sql)
            End If
        End If

        ' The old link is removed only after the new one is in place, and only when the group
        ' really changed. This function returns 0 on success and -1 on error.
        If pGrupoBancoAnt <> 0 And pGrupoBancoAnt <> pGrupoBanco Then
            Sql = "DELETE FROM BANCO_GRUPO"
            Sql = Sql & " WHERE "
            Sql = Sql & "bcgCodAgrup = " & pGrupoBancoAnt
            Sql = Sql & " AND "
            Sql = Sql & "bcgCodBancoAgencia='" & Replace(pCodBcoAg, "'", "''") & "'"

            HSIS.BDConexao.Execute(Sql)
        End If

Trata_Sair:

        If Not rst Is Nothing Then rst.Close()
        rst = Nothing

        Exit Function

Trata_Erro:

        Call oErr.CR_TrataErros(Err.Number, Err.Description, 16, "Bancos: Grupo de Banco")
        CR_f76SalvaCodGrupoBanco = -1
        Resume Trata_Sair
    End Function


    ''' <summary>
    ''' Sets the session date format on pCnx so date literals parse the same way. Type 1 gets
    ''' DD-MM-YYYY and type 3 gets the European DateStyle. Any other type runs nothing and still
    ''' returns True.
    ''' </summary>
    Public Function CR_f76SetBDFormatoData(ByRef pCnx As Connection, ByVal pBDTipo As Short) As Boolean
        ' Descrição: Coloca o BD em um formato padrão para o sistema

        On Error GoTo Trata_Erro

        CR_f76SetBDFormatoData = True

        Select Case pBDTipo

            Case 1 'ORACLE
                pCnx.Execute("ALTER SESSION SET NLS_DATE_FORMAT='DD-MM-YYYY'")

            Case 3 'SYNBASE

                pCnx.Execute("SET DateStyle='European'")

        End Select

        Exit Function

Trata_Erro:
        ' The handler reports the error and returns False by falling through to End Function,
        ' without Resume.
        Call oErr.CR_TrataErros(Err.Number, Err.Description, 16, "Set BD DateFormat")
        CR_f76SetBDFormatoData = False

    End Function

    ''' <summary>
    ''' Writes the education code into PESSOA_FISICA and returns True once the UPDATE runs, even if
    ''' no row matched. After an error, a message is shown and the result stays False.
    ''' </summary>
    Public Function CR_f76SetGrauInstrucao(ByVal pCodPessoa As Integer, ByVal pCodGrauInstr As String) As Boolean

        On Error GoTo Trata_Erro

        Dim Sql As String = "UPDATE PESSOA_FISICA"
        Dim i As Short

        CR_f76SetGrauInstrucao = False
        Sql = Sql & " SET pfiGrauInstrucao = '" & Replace(pCodGrauInstr, "'", "''") & "'"
        Sql = Sql & " WHERE pfiCodPessoa = " & pCodPessoa

        HSIS.BDConexao.Execute(Sql)

        CR_f76SetGrauInstrucao = True

Trata_Sair:

        Exit Function

Trata_Erro:

        i = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Atualiza Grau de Instrução", 0)
        Resume Trata_Sair

    End Function


End Class
