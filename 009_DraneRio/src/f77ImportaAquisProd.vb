' Checks, then imports, the semicolon-separated file AquisProd.TXT from the folder in TxtCaminho
' into the table ESO_GPS_AQS_PRODUCAO, using the shared connection CR77LibLogin.HSIS.BDConexao.
' cmdComando_Click first makes sure the folder text is filled in and the file exists. Button index
' 0 then runs sValidaValAquis and index 1 runs sImportaValAquis. Validation enables the import
' button only when the whole file passes, and any edit to TxtCaminho disables it again, so
' validation must run after the last path change. Both passes write problems through a
' CRGerenciadorResumos object to AquisProd_LOG plus a four-digit station number, and delete that
' file when a pass finds no problem.
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6ArrayMethods

''' <summary>
''' The two procedures share no fields and each reopens the file on its own. The only link between a
''' passing validation and an allowed import is cmdComando(1).Enabled, together with the text of
''' TxtCaminho.
''' </summary>
Friend Class f77ImportaAquisProd
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' New calls InitializeComponents, which runs the designer setup while ObjectIsInitializing is
    ''' True. It then builds cmdComando from cmdComando_000 as index 0 (validate) and cmdComando_001
    ''' as index 1 (import). The array must be built after InitializeComponent, because the two
    ''' buttons it holds are created there.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        cmdComando = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)(New VBLibrary.VB6CommandButton() {cmdComando_000, cmdComando_001})
        Me.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Doubles every apostrophe so the value can sit inside a quoted SQL literal. For example, O'K
    ''' becomes O''K, and an empty string stays empty.
    ''' </summary>
    Private Function sTextoSQL(ByVal valor As String) As String
        Return Replace(valor, "'", "''")
    End Function

    ''' <summary>
    ''' Reduces text to a bare number for unquoted SQL. Val reads the leading numeric part, Str
    ''' prints it with a leading space for positives, and Trim drops that space. For example, "12a"
    ''' gives 12, while "abc" and an empty field give 0, so a missing key is compared as zero.
    ''' </summary>
    Private Function sNumeroSQL(ByVal valor As String) As String
        Return Trim(Str(Val(valor)))
    End Function

    ''' <summary>
    ''' Reads AquisProd.TXT twice: the first pass only counts lines, and the second checks each
    ''' line's eighteen fields against the database and format rules, logging every failure. Its
    ''' return value is never assigned; the caller sees the outcome through the import button's
    ''' state and the log file. flg_Erro is reset for each line, so the "Linha Processada" header
    ''' appears once per bad line. flg_GravaLinha stays set for the rest of the run once any line
    ''' fails.
    ''' </summary>
    Private Function sValidaValAquis()


        ' Any runtime error jumps to TrataErro. There CR_TrataErros decides between resuming at
        ' the next statement and leaving through Bye.
        On Error GoTo TrataErro

        Dim rs As ADODB.Recordset

        ' Declared as Object, so the CR_ members of the summary manager are resolved late, at run
        ' time.
        Dim log As Object

        ' Receives the eighteen trimmed fields of the current line as C001 to C018, in file order.
        Dim reg As TD_ImpAquisProd
        Dim TxtTexto() As String

        Dim num As Integer
        Dim flag As Short

        Dim flg_Erro As Boolean
        Dim flg_GravaLinha As Boolean

        ' Line count from the first pass; only whether it is above zero is used.
        Dim lin As Integer

        Dim livre As Short

        ' A fresh handle is taken again before the second pass, because the file is closed after
        ' counting.
        livre = FreeFile6()

        Dim str_log, sSQL As String

        str_log = ""
        sSQL = ""

        MsgBox6("Clique em (OK) para Iniciar a Validação")

        ' The folder text is joined directly to the file name, so TxtCaminho must end with a path
        ' separator; CmdBusca_Click keeps the trailing backslash.
        FileOpen6(livre, (TxtCaminho.Text & "AquisProd.TXT"), OpenMode.Input)

        ' Conta o número de linhas do arquivo
        Do While Not (EOF6(livre))

            lin = lin + 1

            ' The text read is discarded; str_log is only a buffer while counting.
            str_log = FileLineInput6(livre)

        Loop

        ' Closing and reopening the file makes the checking pass start again at the first line.
        FileClose6(livre)

        ' Entries are added with CR_GravaTexto. The log goes to the same folder as the input,
        ' under AquisProd_LOG with the station number appended, as the messages below show.
        log = New CRResMgr80.CRGerenciadorResumos

        With log
            .CR_DirTemp = TxtCaminho.Text
            .CR_Formato = CType(0, CRResMgr80.crEnumRESNomeArquivo)
            .CR_NomeArquivo = "AquisProd_LOG"
            .CR_NroEstacao = CR77LibLogin.HSIS.NroEstacao
            .CR_Titulo = "Log de erros "
        End With

        ' An empty file skips every field check and is itself logged as an error, which keeps the
        ' import button disabled.
        If lin > 0 Then

            livre = FreeFile6()

            FileOpen6(livre, (TxtCaminho.Text & "AquisProd.TXT"), OpenMode.Input)

            Do While Not (EOF6(livre))

                ' Start each line with no error recorded, so its header is written at most once.
                flg_Erro = False
                num = num + 1

                str_log = FileLineInput6(livre)

                ' Split6 gives one element per field. For example, "A;B" has upper bound 1, so a
                ' correct line has upper bound 17.
                TxtTexto = Split6(str_log, ";")

                ' Eighteen fields give an upper bound of 17. A line with more or fewer fields is
                ' logged and skipped without field checks.
                If UBound6(TxtTexto) <> 17 Then
                    ' The header is written only while flg_Erro is still False, which groups all
                    ' messages for one line under a single "Linha Processada" entry. Every check
                    ' below repeats this pattern.
                    If Not flg_Erro Then
                        log.CR_GravaTexto("Linha Processada: " & num)
                        flg_Erro = True
                    End If
                    log.CR_GravaTexto("Erro: Estrutura do arquivo incorreta")
                    flg_GravaLinha = True

                    ' Continue Do also skips the blank separator written at the end of the loop
                    ' body.
                    Continue Do
                End If


                ' Trim removes surrounding spaces, so the length limits below count only the inner
                ' text. Appending "" keeps each field a String.
                reg.C001 = Trim(TxtTexto(0)) & ""
                reg.C002 = Trim(TxtTexto(1)) & ""
                reg.C003 = Trim(TxtTexto(2)) & ""
                reg.C004 = Trim(TxtTexto(3)) & ""
                reg.C005 = Trim(TxtTexto(4)) & ""
                reg.C006 = Trim(TxtTexto(5)) & ""
                reg.C007 = Trim(TxtTexto(6)) & ""
                reg.C008 = Trim(TxtTexto(7)) & ""
                reg.C009 = Trim(TxtTexto(8)) & ""
                reg.C010 = Trim(TxtTexto(9)) & ""
                reg.C011 = Trim(TxtTexto(10)) & ""
                reg.C012 = Trim(TxtTexto(11)) & ""
                reg.C013 = Trim(TxtTexto(12)) & ""
                reg.C014 = Trim(TxtTexto(13)) & ""
                reg.C015 = Trim(TxtTexto(14)) & ""
                reg.C016 = Trim(TxtTexto(15)) & ""
                reg.C017 = Trim(TxtTexto(16)) & ""
                reg.C018 = Trim(TxtTexto(17)) & ""

                ' Validação dos campos

                ' Empresa  
                sSQL = "SELECT * FROM EMPRESA WHERE empCodEmpresa = '" & sTextoSQL(reg.C001) & "'"

                ' The previous recordset is closed before each query so at most one stays open. On
                ' the first line rs is still Nothing and nothing is closed.
                If Not rs Is Nothing Then rs.Close()
                rs = Nothing
                ' EOF straight after Execute means no row matched the filter.
                rs = CR77LibLogin.HSIS.BDConexao.Execute(sSQL, , 0)

                ' A company that is found must also be a nonblank code of exactly three
                ' characters. A company that is not found is logged as not registered.
                If Not rs.EOF Then
                    If Trim(reg.C001) = "" Or Len6(reg.C001) <> 3 Then
                        flag = 1
                        If Not flg_Erro Then
                            log.CR_GravaTexto("Linha Processada: " & num)
                            flg_Erro = True
                        End If
                        log.CR_GravaTexto("Campo " & Format6(flag, "000") & ": " & "Campo Obrigatório!")
                        flg_GravaLinha = True
                    End If
                Else
                    flag = 1
                    If Not flg_Erro Then
                        log.CR_GravaTexto("Linha Processada: " & num)
                        flg_Erro = True
                    End If
                    log.CR_GravaTexto("Campo " & Format6(flag, "000") & ": " & "Empresa Não Cadastrada!")
                    flg_GravaLinha = True
                End If

                ' Codigo GPS  
                sSQL = "SELECT * FROM GPRS WHERE grpCodEmpresa = '" & sTextoSQL(reg.C001) & "'"
                ' The GPS lookup filters by company and by the numeric GPS code. A non-numeric
                ' code is queried as 0 by sNumeroSQL, so it is normally reported as not
                ' registered.
                sSQL = sSQL & "AND grpCodGRPS = " & sNumeroSQL(reg.C002)

                If Not rs Is Nothing Then rs.Close()
                rs = Nothing
                rs = CR77LibLogin.HSIS.BDConexao.Execute(sSQL, , 0)

                If Not rs.EOF Then
                    If Trim(reg.C002) = "" Then
                        flag = 2
                        If Not flg_Erro Then
                            log.CR_GravaTexto("Linha Processada: " & num)
                            flg_Erro = True
                        End If
                        log.CR_GravaTexto("Campo " & Format6(flag, "000") & ": " & "Campo Obrigatório!")
                        flg_GravaLinha = True
                    End If
                Else
                    flag = 2
                    If Not flg_Erro Then
                        log.CR_GravaTexto("Linha Processada: " & num)
                        flg_Erro = True
                    End If
                    log.CR_GravaTexto("Campo " & Format6(flag, "000") & ": " & "GPS Não Cadastrada!")
                    flg_GravaLinha = True
                End If

                ' Competência  
                If Len6(reg.C003) = 6 And Not (reg.C003 Like "*[!0-9]*") Then
                    If Trim(reg.C003) = "" Then
                        flag = 3
                        If Not flg_Erro Then
                            log.CR_GravaTexto("Linha Processada: " & num)
                            flg_Erro = True
                        End If
                        log.CR_GravaTexto("Campo " & Format6(flag, "000") & ": " & "Campo Obrigatório!")
                        flg_GravaLinha = True
                    End If
                Else
                    flag = 3
                    If Not flg_Erro Then
                        log.CR_GravaTexto("Linha Processada: " & num)
                        flg_Erro = True
                    End If
                    log.CR_GravaTexto("Campo " & Format6(flag, "000") & ": " & "Código Inválido!")
                    flg_GravaLinha = True
                End If


                ' Tipo de Inscricao
                If Val(reg.C004) <= 2 And Val(reg.C004) <> 0 Then
                    If Trim(reg.C004) = "" Then
                        flag = 4
                        If Not flg_Erro Then
                            log.CR_GravaTexto("Linha Processada: " & num)
                            flg_Erro = True
                        End If
                        log.CR_GravaTexto("Campo " & Format6(flag, "000") & ": " & "Campo Obrigatório!")
                        flg_GravaLinha = True
                    End If
                Else
                    flag = 4
                    If Not flg_Erro Then
                        log.CR_GravaTexto("Linha Processada: " & num)
                        flg_Erro = True
                    End If
                    log.CR_GravaTexto("Campo " & Format6(flag, "000") & ": " & "Código Inválido!")
                    flg_GravaLinha = True
                End If


                ' Numero de Inscricao
                If Len6(reg.C005) <= 20 Then
                    If Trim(reg.C005) = "" Then
                        flag = 5
                        If Not flg_Erro Then
                            log.CR_GravaTexto("Linha Processada: " & num)
                            flg_Erro = True
                        End If
                        log.CR_GravaTexto("Campo " & Format6(flag, "000") & ": " & "Campo Obrigatório!")
                        flg_GravaLinha = True
                    End If
                Else
                    flag = 5
                    If Not flg_Erro Then
                        log.CR_GravaTexto("Linha Processada: " & num)
                        flg_Erro = True
                    End If
                    log.CR_GravaTexto("Campo " & Format6(flag, "000") & ": " & "Código Inválido!")
                    flg_GravaLinha = True
                End If

                ' Contratante
                If Len6(reg.C006) > 70 Then
                    flag = 6
                    If Not flg_Erro Then
                        log.CR_GravaTexto("Linha Processada: " & num)
                        flg_Erro = True
                    End If
                    log.CR_GravaTexto("Campo " & Format6(flag, "000") & ": " & "Deve ter o tamanho máximo de 70 caracteres!")
                    flg_GravaLinha = True
                End If

                ' Serie                
                If Len6(reg.C007) <= 20 Then
                    If Trim(reg.C007) = "" Then
                        flag = 7
                        If Not flg_Erro Then
                            log.CR_GravaTexto("Linha Processada: " & num)
                            flg_Erro = True
                        End If
                        log.CR_GravaTexto("Campo " & Format6(flag, "000") & ": " & "Campo Obrigatório!")
                        flg_GravaLinha = True
                    End If
                Else
                    flag = 7
                    If Not flg_Erro Then
                        log.CR_GravaTexto("Linha Processada: " & num)
                        flg_Erro = True
                    End If
                    log.CR_GravaTexto("Campo " & Format6(flag, "000") & ": " & "Código Inválido!")
                    flg_GravaLinha = True
                End If

                ' Número Documento
                If Len6(reg.C008) <= 20 Then
                    If Trim(reg.C008) = "" Then
                        flag = 8
                        If Not flg_Erro Then
                            log.CR_GravaTexto("Linha Processada: " & num)
                            flg_Erro = True
                        End If
                        log.CR_GravaTexto("Campo " & Format6(flag, "000") & ": " & "Campo Obrigatório!")
                        flg_GravaLinha = True
                    End If
                Else
                    flag = 8
                    If Not flg_Erro Then
                        log.CR_GravaTexto("Linha Processada: " & num)
                        flg_Erro = True
                    End If
                    log.CR_GravaTexto("Campo " & Format6(flag, "000") & ": " & "Código Inválido!")
                    flg_GravaLinha = True
                End If

                ' Data de Emissao
                If reg.C009 <> "" Then
                    If Not IsDate6(reg.C009) Then
                        flag = 9
                        If Not flg_Erro Then
                            log.CR_GravaTexto("Linha Processada: " & num)
                            flg_Erro = True
                        End If
                        log.CR_GravaTexto("Campo " & Format6(flag, "000") & ": " & "Deve ter o tamanho máximo de 10 caracteres!")
                        flg_GravaLinha = True
                    End If
                End If

                ' Indicador da Aquisição
                If Val(reg.C010) <= 3 And Not (reg.C010 Like "*[!0-9]*") Then
                    If Trim(reg.C010) = "" Then
                        flag = 10
                        If Not flg_Erro Then
                            log.CR_GravaTexto("Linha Processada: " & num)
                            flg_Erro = True
                        End If
                        log.CR_GravaTexto("Campo " & Format6(flag, "000") & ": " & "Campo Obrigatório!")
                        flg_GravaLinha = True
                    End If
                Else
                    flag = 10
                    If Not flg_Erro Then
                        log.CR_GravaTexto("Linha Processada: " & num)
                        flg_Erro = True
                    End If
                    log.CR_GravaTexto("Campo " & Format6(flag, "000") & ": " & "Código Inválido!")
                    flg_GravaLinha = True
                End If

                ' Valor Bruto
                If reg.C011 <> "" Then
                    If Not IsNumeric6(reg.C011) Or Val(reg.C011) > 100000000000 Then
                        flag = 11
                        If Not flg_Erro Then
                            log.CR_GravaTexto("Linha Processada: " & num)
                            flg_Erro = True
                        End If

                        log.CR_GravaTexto("Campo " & Format6(flag, "000") & ": " & "Valor Inválido!")
                        flg_GravaLinha = True
                    End If
                End If

                ' Contribuição dispensados
                If reg.C012 <> "" Then
                    If Not IsNumeric6(reg.C012) Or Val(reg.C012) > 100000000000 Then
                        flag = 12
                        If Not flg_Erro Then
                            log.CR_GravaTexto("Linha Processada: " & num)
                            flg_Erro = True
                        End If

                        log.CR_GravaTexto("Campo " & Format6(flag, "000") & ": " & "Valor Inválido!")
                        flg_GravaLinha = True
                    End If
                End If

                ' Gilrat Dispensados
                If reg.C013 <> "" Then
                    If Not IsNumeric6(reg.C013) Or Val(reg.C013) > 100000000000 Then
                        flag = 13
                        If Not flg_Erro Then
                            log.CR_GravaTexto("Linha Processada: " & num)
                            flg_Erro = True
                        End If

                        log.CR_GravaTexto("Campo " & Format6(flag, "000") & ": " & "Valor Inválido!")
                        flg_GravaLinha = True
                    End If
                End If

                ' Senar Dispensados
                If reg.C014 <> "" Then
                    If Not IsNumeric6(reg.C014) Or Val(reg.C014) > 100000000000 Then
                        flag = 14
                        If Not flg_Erro Then
                            log.CR_GravaTexto("Linha Processada: " & num)
                            flg_Erro = True
                        End If

                        log.CR_GravaTexto("Campo " & Format6(flag, "000") & ": " & "Valor Inválido!")
                        flg_GravaLinha = True
                    End If
                End If

                ' Numero do Processo Judicial
                If Len6(reg.C015) > 50 And reg.C015 <> "" Then
                    flag = 15
                    If Not flg_Erro Then
                        log.CR_GravaTexto("Linha Processada: " & num)
                        flg_Erro = True
                    End If
                    log.CR_GravaTexto("Campo " & Format6(flag, "000") & ": " & "Valor Inválido!")
                    flg_GravaLinha = True
                End If

                ' Contribuição Previdenciaria Retido
                If reg.C016 <> "" Then
                    If Not IsNumeric6(reg.C016) Or Val(reg.C016) > 100000000000 Then
                        flag = 16
                        If Not flg_Erro Then
                            log.CR_GravaTexto("Linha Processada: " & num)
                            flg_Erro = True
                        End If

                        log.CR_GravaTexto("Campo " & Format6(flag, "000") & ": " & "Valor Inválido!")
                        flg_GravaLinha = True
                    End If
                End If

                ' Gilrat Retido
                If reg.C017 <> "" Then
                    If Not IsNumeric6(reg.C017) Or Val(reg.C017) > 100000000000 Then
                        flag = 17
                        If Not flg_Erro Then
                            log.CR_GravaTexto("Linha Processada: " & num)
                            flg_Erro = True
                        End If

                        log.CR_GravaTexto("Campo " & Format6(flag, "000") & ": " & "Valor Inválido!")
                        flg_GravaLinha = True
                    End If
                End If

                ' Senar Retido
                If reg.C018 <> "" Then
                    If Not IsNumeric6(reg.C018) Or Val(reg.C018) > 100000000000 Then
                        flag = 18
                        If Not flg_Erro Then
                            log.CR_GravaTexto("Linha Processada: " & num)
                            flg_Erro = True
                        End If

                        log.CR_GravaTexto("Campo " & Format6(flag, "000") & ": " & "Valor Inválido!")
                        flg_GravaLinha = True
                    End If
                End If

                ' A blank entry separates the messages of one failing line from the next.
                If flg_Erro Then
                    log.CR_GravaTexto("")
                End If

            Loop
        Else
            log.CR_GravaTexto("Nenhum registro no arquivo")
            flg_GravaLinha = True
        End If

        ' Grava Log de erros
        If flg_GravaLinha = True Then
            ' Right keeps the last four characters of four zeros plus the station number. Station
            ' 7 therefore becomes 0007, giving AquisProd_LOG0007.TXT.
            MsgBox6("Ocorreram erros na validação do arquivo AquisProd.TXT." & vbNewLine & _
                   "Foi criado o arquivo AquisProd_LOG" & Microsoft.VisualBasic.Right(String6(4, "0") & CR77LibLogin.HSIS.NroEstacao, 4) & ".TXT contendo log de erros da validação em:" & vbNewLine & _
                   UCase(TxtCaminho.Text) & " ", MsgBoxStyle.Critical, "Crítica")
            ' Import stays blocked until a later validation run passes.
            cmdComando(1).Enabled = False

            ' Shows the collected log to the user.
            log.CR_ExibeResumo()

        Else
            ' Only a run with no logged problem enables the import button.
            cmdComando(1).Enabled = True
            ' Removes a log left by an earlier failed run, so the folder holds no stale errors.
            If Dir6(TxtCaminho.Text & "AquisProd_LOG" & Microsoft.VisualBasic.Right(String6(4, "0") & CR77LibLogin.HSIS.NroEstacao, 4) & ".TXT") <> "" Then
                Kill(TxtCaminho.Text & "AquisProd_LOG" & Microsoft.VisualBasic.Right(String6(4, "0") & CR77LibLogin.HSIS.NroEstacao, 4) & ".TXT")
            End If
        End If

' Common exit for success and error: closes the last recordset, ends the progress display and
' closes the file. livre still holds the last handle opened.
Bye:

        If Not rs Is Nothing Then rs.Close()
        rs = Nothing

        CR77Lib.oProgresso.CR_Termina()
        If livre <> 0 Then FileClose6(livre)

        Exit Function

TrataErro:

        ' A result of 5 from CR_TrataErros resumes after the failing statement; any other result
        ' leaves through Bye.
        Select Case CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "sValidaValAquis - Linha: " & Erl())
            Case 5
                Resume Next
        End Select

        Resume Bye

    End Function

    ''' <summary>
    ''' Writes each line of AquisProd.TXT into ESO_GPS_AQS_PRODUCAO. It inserts when no row matches
    ''' the seven key columns and updates the matching row otherwise. It runs from the import
    ''' button, which only a passing validation enables, and does not recheck field counts or
    ''' formats. Instead, any runtime error on a line is logged together with the SQL text, and the
    ''' loop goes on to the next line. An audit entry follows each statement that executes.
    ''' </summary>
    Private Sub sImportaValAquis()


        On Error GoTo TrataErro

        Dim rs As ADODB.Recordset
        Dim rs_reinf As ADODB.Recordset

        Dim log As Object

        Dim reg As TD_ImpAquisProd
        Dim TxtTexto() As String

        ' Number of the current line, used in the log headers.
        Dim num As Integer

        Dim flg_Erro As Boolean
        Dim flg_GravaLinha As Boolean

        ' Line count from the first pass; only whether it is above zero is used.
        Dim cont As Integer

        Dim livre As Short

        livre = FreeFile6()

        Dim str_log, sSQL As String

        str_log = ""
        sSQL = ""

        FileOpen6(livre, (TxtCaminho.Text & "AquisProd.TXT"), OpenMode.Input)

        ' Conta o número de linhas do arquivo
        Do While Not (EOF6(livre))

            cont = cont + 1

            str_log = FileLineInput6(livre)

        Loop

        FileClose6(livre)

        ' Shown after counting and before any row is written.
        MsgBox6("Clique em (OK) para Iniciar a Importação")

        log = New CRResMgr80.CRGerenciadorResumos

        With log
            .CR_DirTemp = TxtCaminho.Text
            .CR_Formato = CType(0, CRResMgr80.crEnumRESNomeArquivo)
            .CR_NomeArquivo = "AquisProd_LOG"
            .CR_NroEstacao = CR77LibLogin.HSIS.NroEstacao
            .CR_Titulo = "Log de erros "
        End With

        ' An empty file writes nothing and is logged as an error.
        If cont > 0 Then

            livre = FreeFile6()

            FileOpen6(livre, (TxtCaminho.Text & "AquisProd.TXT"), OpenMode.Input)


            Do While Not (EOF6(livre))

                ' Cleared for each line; only TrataErro sets it during the import.
                flg_Erro = False
                num = num + 1

                str_log = FileLineInput6(livre)

                TxtTexto = Split6(str_log, ";")

                ' A line with fewer than eighteen fields raises an error at the first missing
                ' index. TrataErro logs it and resumes at LinhaErro, so nothing is written for
                ' that line.
                reg.C001 = Trim(TxtTexto(0)) & ""
                reg.C002 = Trim(TxtTexto(1)) & ""
                reg.C003 = Trim(TxtTexto(2)) & ""
                reg.C004 = Trim(TxtTexto(3)) & ""
                reg.C005 = Trim(TxtTexto(4)) & ""
                reg.C006 = Trim(TxtTexto(5)) & ""
                reg.C007 = Trim(TxtTexto(6)) & ""
                reg.C008 = Trim(TxtTexto(7)) & ""
                reg.C009 = Trim(TxtTexto(8)) & ""
                reg.C010 = Trim(TxtTexto(9)) & ""
                reg.C011 = Trim(TxtTexto(10)) & ""
                ' Amounts arrive in hundredths without a decimal point. Dividing by 100 and
                ' formatting gives two decimals: 12345 becomes 123.45, or 123,45 under a comma
                ' decimal separator, which the Replace calls in the SQL turn back into 123.45. The
                ' division converts the text implicitly, so a non-numeric amount raises an error
                ' that the handler logs.
                If reg.C011 <> "" Then
                    reg.C011 = Format6(reg.C011 / 100, "0#.00") & ""
                End If
                reg.C012 = Trim(TxtTexto(11)) & ""
                If reg.C012 <> "" Then
                    reg.C012 = Format6(reg.C012 / 100, "0#.00") & ""
                End If
                reg.C013 = Trim(TxtTexto(12)) & ""
                If reg.C013 <> "" Then
                    reg.C013 = Format6(reg.C013 / 100, "0#.00") & ""
                End If
                reg.C014 = Trim(TxtTexto(13)) & ""
                If reg.C014 <> "" Then
                    reg.C014 = Format6(reg.C014 / 100, "0#.00") & ""
                End If
                ' The court process number is text and is not scaled.
                reg.C015 = Trim(TxtTexto(14)) & ""
                reg.C016 = Trim(TxtTexto(15)) & ""
                If reg.C016 <> "" Then
                    reg.C016 = Format6(reg.C016 / 100, "0#.00") & ""
                End If
                reg.C017 = Trim(TxtTexto(16)) & ""
                If reg.C017 <> "" Then
                    reg.C017 = Format6(reg.C017 / 100, "0#.00") & ""
                End If
                reg.C018 = Trim(TxtTexto(17)) & ""
                If reg.C018 <> "" Then
                    reg.C018 = Format6(reg.C018 / 100, "0#.00") & ""
                End If

                ' -------------------------------------------
                ' Verifica se já está cadastrada a ESocial
                ' -------------------------------------------

                sSQL = "SELECT * FROM ESO_GPS_AQS_PRODUCAO WHERE espCodEmpresa = '" & sTextoSQL(reg.C001) & "'"
                sSQL = sSQL & " AND espCodGPS = " & sNumeroSQL(reg.C002)
                sSQL = sSQL & " AND espCompet = " & sNumeroSQL(reg.C003)
                sSQL = sSQL & " AND espTpInscricao = " & sNumeroSQL(reg.C004)
                sSQL = sSQL & " AND espNrInscricao = '" & sTextoSQL(reg.C005) & "'"
                sSQL = sSQL & " AND espSerie = '" & sTextoSQL(reg.C007) & "'"
                sSQL = sSQL & " AND espNumDocto = '" & sTextoSQL(reg.C008) & "'"

                If Not rs Is Nothing Then rs.Close()
                rs = Nothing
                rs = CR77LibLogin.HSIS.BDConexao.Execute(sSQL, , 0)

                If rs.EOF Then

                    ' The column list and the VALUES list below must keep the same order and
                    ' count: eighteen of each.
                    sSQL = "INSERT INTO ESO_GPS_AQS_PRODUCAO "
                    sSQL = sSQL & "("
                    sSQL = sSQL & "espCodEmpresa, "
                    sSQL = sSQL & "espCodGPS, "
                    sSQL = sSQL & "espCompet, "
                    sSQL = sSQL & "espTpInscricao, "
                    sSQL = sSQL & "espNrInscricao, "
                    sSQL = sSQL & "espNmContratante, "
                    sSQL = sSQL & "espSerie, "
                    sSQL = sSQL & "espNumDocto, "
                    sSQL = sSQL & "espDtEmissaoNF, "
                    sSQL = sSQL & "espIndAquisicao, "
                    sSQL = sSQL & "espVlrBruto, "
                    sSQL = sSQL & "espVlrContribDescPR, "
                    sSQL = sSQL & "espVlrGilratDescPR, "
                    sSQL = sSQL & "espVlrSenarDescPR, "
                    sSQL = sSQL & "espNrProcJud, "
                    sSQL = sSQL & "espVrCPNRet, "
                    sSQL = sSQL & "espVrRatNRet, "
                    sSQL = sSQL & "espVrSenarNRet"
                    sSQL = sSQL & ")"
                    sSQL = sSQL & " VALUES "
                    sSQL = sSQL & "("
                    sSQL = sSQL & "'" & sTextoSQL(reg.C001) & "', "
                    sSQL = sSQL & sNumeroSQL(reg.C002) & ", "
                    sSQL = sSQL & sNumeroSQL(reg.C003) & ", "
                    sSQL = sSQL & sNumeroSQL(reg.C004) & ", "
                    sSQL = sSQL & "'" & sTextoSQL(reg.C005) & "', "

                    ' An empty party name is stored as Null rather than an empty string.
                    If Trim(reg.C006) <> "" Then
                        sSQL = sSQL & "'" & sTextoSQL(reg.C006) & "',"
                    Else
                        sSQL = sSQL & "Null,"
                    End If

                    sSQL = sSQL & "'" & sTextoSQL(reg.C007) & "', "
                    sSQL = sSQL & "'" & sTextoSQL(reg.C008) & "', "

                    ' CR_FormatData receives the text and HSIS.BDClasse and returns the date
                    ' expression, which is placed unquoted. An empty date is stored as Null.
                    If Trim(reg.C009) <> "" Then
                        sSQL = sSQL & CR77Lib.oLib.CR_FormatData(reg.C009, CR77LibLogin.HSIS.BDClasse) & ","
                    Else
                        sSQL = sSQL & "Null,"
                    End If

                    ' Codigo do IndAquis
                    sSQL = sSQL & sNumeroSQL(reg.C010) & ", "

                    '        Valor Bruto                
                    If Trim(reg.C011) <> "" Then
                        ' Replace turns a comma decimal separator into a dot, so the value is read
                        ' as one number and not as two list items. An empty amount is stored as 0.
                        sSQL = sSQL & Replace(reg.C011, ",", ".") & ","
                    Else
                        sSQL = sSQL & "0,"
                    End If

                    '        Contribuicao Descontada Pela PR                
                    If Trim(reg.C012) <> "" Then
                        sSQL = sSQL & Replace(reg.C012, ",", ".") & ","
                    Else
                        sSQL = sSQL & "0,"
                    End If

                    '        RAT Descontada Pela PR                
                    If Trim(reg.C013) <> "" Then
                        sSQL = sSQL & Replace(reg.C013, ",", ".") & ","
                    Else
                        sSQL = sSQL & "0,"
                    End If

                    '        SENAR Descontada Pela PR                
                    If Trim(reg.C014) <> "" Then
                        sSQL = sSQL & Replace(reg.C014, ",", ".") & ","
                    Else
                        sSQL = sSQL & "0,"
                    End If

                    '        Número do processo judicial               
                    If Trim(reg.C015) <> "" Then
                        sSQL = sSQL & "'" & sTextoSQL(reg.C015) & "',"
                    Else
                        ' An empty court process number is stored as an empty string, not Null.
                        sSQL = sSQL & "'',"
                    End If

                    '        Contribuicao Previdenciaria Retica        
                    If Trim(reg.C016) <> "" Then
                        sSQL = sSQL & Replace(reg.C016, ",", ".") & ","
                    Else
                        sSQL = sSQL & "0,"
                    End If

                    '        RAT Retido
                    If Trim(reg.C017) <> "" Then
                        sSQL = sSQL & Replace(reg.C017, ",", ".") & ","
                    Else
                        sSQL = sSQL & "0,"
                    End If

                    '        SENAR Retido
                    If Trim(reg.C018) <> "" Then
                        ' The last value has no trailing comma, because the closing parenthesis
                        ' follows.
                        sSQL = sSQL & Replace(reg.C018, ",", ".")
                    Else
                        sSQL = sSQL & "0"
                    End If

                    sSQL = sSQL & ")"

                Else

                    ' Sets the key columns to the values they already match, then overwrites every
                    ' other column. Empty values follow the same rules as the insert: Null for
                    ' party and date, 0 for amounts, and an empty string for the process number.
                    sSQL = "UPDATE ESO_GPS_AQS_PRODUCAO SET "
                    sSQL = sSQL & " espCodEmpresa = '" & sTextoSQL(reg.C001) & "',"
                    sSQL = sSQL & " espCodGPS = " & sNumeroSQL(reg.C002) & ","
                    sSQL = sSQL & " espCompet = " & sNumeroSQL(reg.C003) & ","
                    sSQL = sSQL & " espTpInscricao = " & sNumeroSQL(reg.C004) & ","
                    sSQL = sSQL & " espNrInscricao = '" & sTextoSQL(reg.C005) & "',"

                    If Trim(reg.C006) <> "" Then
                        sSQL = sSQL & " espNmContratante = '" & sTextoSQL(reg.C006) & "',"
                    Else
                        sSQL = sSQL & " espNmContratante = Null,"
                    End If

                    sSQL = sSQL & " espSerie = '" & sTextoSQL(reg.C007) & "',"
                    sSQL = sSQL & " espNumDocto = '" & sTextoSQL(reg.C008) & "',"

                    If Trim(reg.C009) <> "" Then
                        sSQL = sSQL & " espDtEmissaoNF = " & CR77Lib.oLib.CR_FormatData(reg.C009, CR77LibLogin.HSIS.BDClasse) & ","
                    Else
                        sSQL = sSQL & " espDtEmissaoNF = Null,"
                    End If

                    sSQL = sSQL & " espIndAquisicao = '" & sTextoSQL(reg.C010) & "',"


                    If Trim(reg.C011) <> "" Then
                        sSQL = sSQL & " espVlrBruto = " & Replace(reg.C011, ",", ".") & ","
                    Else
                        sSQL = sSQL & " espVlrBruto = 0,"
                    End If
                    If Trim(reg.C012) <> "" Then
                        sSQL = sSQL & " espVlrContribDescPR = " & Replace(reg.C012, ",", ".") & ","
                    Else
                        sSQL = sSQL & " espVlrContribDescPR = 0,"
                    End If
                    If Trim(reg.C013) <> "" Then
                        sSQL = sSQL & " espVlrGilratDescPR = " & Replace(reg.C013, ",", ".") & ","
                    Else
                        sSQL = sSQL & " espVlrGilratDescPR = 0,"
                    End If
                    If Trim(reg.C014) <> "" Then
                        sSQL = sSQL & " espVlrSenarDescPR = " & Replace(reg.C014, ",", ".") & ","
                    Else
                        sSQL = sSQL & " espVlrSenarDescPR = 0,"
                    End If
                    If Trim(reg.C015) <> "" Then
                        sSQL = sSQL & " espNrProcJud = '" & sTextoSQL(reg.C015) & "',"
                    Else
                        sSQL = sSQL & " espNrProcJud = '',"
                    End If
                    If Trim(reg.C016) <> "" Then
                        sSQL = sSQL & " espVrCPNRet = " & Replace(reg.C016, ",", ".") & ","
                    Else
                        sSQL = sSQL & " espVrCPNRet = 0,"
                    End If
                    If Trim(reg.C017) <> "" Then
                        sSQL = sSQL & " espVrRatNRet = " & Replace(reg.C017, ",", ".") & ","
                    Else
                        sSQL = sSQL & " espVrRatNRet = 0,"
                    End If
                    If Trim(reg.C018) <> "" Then
                        sSQL = sSQL & " espVrSenarNRet = " & Replace(reg.C018, ",", ".")
                    Else
                        sSQL = sSQL & " espVrSenarNRet = 0"
                    End If

                    ' The filter repeats the lookup, so the update touches the same rows the
                    ' lookup found.
                    sSQL = sSQL & " WHERE"
                    sSQL = sSQL & " espCodEmpresa = '" & sTextoSQL(reg.C001) & "'"
                    sSQL = sSQL & " AND espCodGPS = " & sNumeroSQL(reg.C002)
                    sSQL = sSQL & " AND espCompet = " & sNumeroSQL(reg.C003)
                    sSQL = sSQL & " AND espTpInscricao = " & sNumeroSQL(reg.C004)
                    sSQL = sSQL & " AND espNrInscricao = '" & sTextoSQL(reg.C005) & "'"
                    sSQL = sSQL & " AND espSerie = '" & sTextoSQL(reg.C007) & "'"
                    sSQL = sSQL & " AND espNumDocto = '" & sTextoSQL(reg.C008) & "'"

                End If

                ' An error here jumps to TrataErro, which logs the statement held in sSQL.
                CR77LibLogin.HSIS.BDConexao.Execute(sSQL)

                ' Reached only when Execute succeeds, because the handler resumes past this line
                ' at LinhaErro.
                CR77Lib.oAudit.CR_Registra("Aquisição de Produto/Inclui Importacao/Emp. " & reg.C001 & "/Cód. GPS: " & reg.C002 & "/Compet.: " & reg.C003 & "/Inscr.: " & reg.C005)

' Target of Resume in TrataErro. A line that failed gets a blank separator in the log, and the
' loop then reads the next line.
LinhaErro:

                If flg_Erro = True Then
                    log.CR_GravaTexto("")
                End If

            Loop

            CR77Lib.oProgresso.CR_Termina()

            ' The success message appears only when no line failed.
            If Not flg_GravaLinha Then MsgBox6("Importação Realizada Com Sucesso!")
        Else
            log.CR_GravaTexto("Nenhum registro no arquivo")
            flg_GravaLinha = True
        End If

        ' Grava Log de erros
        If flg_GravaLinha = True Then
            MsgBox6("Ocorreram erros na validação do arquivo AquisProd.TXT." & vbNewLine & _
                   "Foi criado o arquivo AquisProd_LOG" & Microsoft.VisualBasic.Right(String6(4, "0") & CR77LibLogin.HSIS.NroEstacao, 4) & ".TXT contendo log de erros da importação em:" & vbNewLine & _
                   UCase(TxtCaminho.Text) & " ", MsgBoxStyle.Critical, "Crítica")
        Else
            ' Removes a log left by an earlier failed run.
            If Dir6(TxtCaminho.Text & "AquisProd_LOG" & Microsoft.VisualBasic.Right(String6(4, "0") & CR77LibLogin.HSIS.NroEstacao, 4) & ".TXT") <> "" Then
                Kill(TxtCaminho.Text & "AquisProd_LOG" & Microsoft.VisualBasic.Right(String6(4, "0") & CR77LibLogin.HSIS.NroEstacao, 4) & ".TXT")
            End If
        End If

' Common exit: closes any open recordsets and the input file.
Bye:

        If Not rs Is Nothing Then rs.Close()
        rs = Nothing

        If Not rs_reinf Is Nothing Then rs_reinf.Close()
        rs_reinf = Nothing

        If livre <> 0 Then FileClose6(livre)

        Exit Sub

TrataErro:

        ' Writes the line header once per failing line, then the error number, its description and
        ' the SQL text. flg_GravaLinha makes the final message report errors.
        If Not flg_Erro Then
            log.CR_GravaTexto("Linha Processada: " & num)
            flg_Erro = True
        End If
        log.CR_GravaTexto("Erro: " & Err.Number & " - " & Err.Description & vbNewLine & "Instrução SQL: " & sSQL)
        flg_GravaLinha = True

        ' Resuming at a label inside the loop clears the error and carries on with the next line.
        Resume LinhaErro

    End Sub

    ''' <summary>
    ''' Lets the user pick a file and keeps only its folder in TxtCaminho. Setting the text also
    ''' disables the import button through txtCaminho_Change.
    ''' </summary>
    Private Sub CmdBusca_Click() Handles CmdBusca.Click

        On Error GoTo TrataErro

        With CmdDialog

            ' With CancelError set, pressing Cancel raises error 32755, which TrataErro turns into
            ' a plain exit.
            .CancelError = True

            .DialogTitle = "Selecione Diretório Origem"
            .Filter = "*.TXT | *.TXT"
            .InitDir = CR77LibLogin.HSIS.DiretorioTemp
            ' Action 1 shows the Open dialog of the common dialog control.
            .Action = 1

            ' The folder is the full name up to where the file title starts. For
            ' "C:\TMP\AQUISPROD.TXT" with title "AQUISPROD.TXT", InStr returns 8 and Mid keeps
            ' "C:\TMP\", trailing backslash included.
            TxtCaminho.Text = UCase(Mid(.FileName, 1, InStr(.FileName, .FileTitle) - 1))
        End With

Bye:
        Exit Sub

TrataErro:

        ' A cancelled dialog leaves the current path untouched.
        If Err.Number = 32755 Then Resume Bye

        Select Case CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Sub: cmdBusca_Click")
            Case 5
                Resume Next
        End Select

        Resume Bye

    End Sub
    ''' <summary>
    ''' Only the SAI key does anything; the other listed keys are accepted and ignored. The numeric
    ''' line labels give Erl a value to report in the error text.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
10000:  On Error GoTo TrataErro
10005:
10010:  Select Case Button.Key
            ' Closing the form goes through Form_QueryUnload, which can refuse.
            Case "SAI"
10015:          Me.Close()
10020:
            Case "INCLUI"
            Case "EXCLUI"
            Case "EDITA"
            Case "SALVA"
            Case "CANCELA"
            Case "IMPRIME"
10025:
        End Select
10030:
Bye:
10035:  Exit Sub
10040:
TrataErro:
10045:  Select Case CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "CRTBAR1_Clicado - Botão: " & Button.Key & " - Linha: " & Erl(), vbOKOnly)
            Case 5
10050:          Resume Next
        End Select
10055:  Resume Bye
    End Sub

    ''' <summary>
    ''' Sets up the toolbar and starts the path at the session's temporary directory, uppercased
    ''' like every path the form sets.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load

        Me.CRTBAR1.CR_SetBarra("000000000")

        TxtCaminho.Text = UCase(CR77LibLogin.HSIS.DiretorioTemp)

    End Sub

    ''' <summary>
    ''' Refuses to close while any open form is named frmSelDir; the scan stops at the first match.
    ''' </summary>
    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short) Handles MyBase.QueryUnload

        Dim i As Short

        For i = 0 To Forms6.Count - 1

            If Forms6(i).Name = "frmSelDir" Then
                Cancel = True
                Exit Sub
            End If
        Next

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload

    End Sub

    ''' <summary>
    ''' Any change to the folder text disables import, so validation has to run again for the new
    ''' path.
    ''' </summary>
    Private Sub txtCaminho_Change() Handles TxtCaminho.Change

        cmdComando(1).Enabled = False

    End Sub

    ''' <summary>
    ''' Shows an hourglass, checks that a folder is given and that AquisProd.TXT exists there, then
    ''' runs validation for index 0 or import for index 1. Bye restores the normal pointer on every
    ''' path out.
    ''' </summary>
    Private Sub cmdComando_Click(ByRef Index As Short)

        On Error GoTo erro

        Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        ' A blank folder is reported before any file access is tried.
        If Trim(TxtCaminho.Text) = "" Then
            MsgBox6("Selecione Diretório Origem !", MsgBoxStyle.Critical, "Crítica")
        ElseIf Dir6(TxtCaminho.Text & "AquisProd.TXT") = "" Then
            MsgBox6("Arquivo não encontrado " & vbLf & vbLf & UCase(TxtCaminho.Text) & "AquisProd.TXT", MsgBoxStyle.Critical, "Importação")
        Else

            ' Any index other than 0 or 1 does nothing.
            Select Case Index
                Case 0
                    sValidaValAquis()

                Case 1
                    sImportaValAquis()

            End Select
        End If

Bye:
        Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Exit Sub

erro:

        ' Errors 3704 and 32755 only reset the pointer and end the handler with no message. All
        ' others go to CR_TrataErros.
        Select Case Err.Number
            Case 3704
                Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Case 32755
                Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Case Else
                ' A result of 5 resumes after the failing statement; any other result leaves
                ' through Bye.
                Select Case CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "cmdImporta_Click - Linha: " & Erl())
                    Case 5
                        Resume Next
                End Select

                Resume Bye
        End Select

    End Sub
End Class
