' Shared routines and public fields that the application's forms use to pass values to each other.
' At start-up, L_fVerificaAcesso disables menus and toolbar buttons on FMDI and fills A_Priv.
' CR_f77GetParamPonto loads a company's parameter record, and CR_f77GetParamPontoSind can then
' overlay the shared oRegParam with the values for one sindicato code. sGeraTabDetalhe reads
' oRegParam.TipoAbragOcor, so oRegParam must be set before it runs. sMontaGridFolha lays out a
' folha grid, sCarregaVetorFolha copies its ticked rows into the private vFolha array, and
' fGetVetorFolha and fQtdVetorFolha expose that array. The other routines are single database
' lookups and string formatters for dates, times, IP addresses and an 11-character number.
Imports VBLibrary
Imports CRSegMgr80

Module L_LIB

    ''' <summary>
    ''' Parameter record shared by the module. sGeraTabDetalhe reads its TipoAbragOcor, and
    ''' CR_f77GetParamPontoSind overwrites eleven of its properties in place, so it must hold an
    ''' object before either of them runs. Nothing in this module assigns it.
    ''' </summary>
    Public oRegParam As o77RegParametro

    '/// Privilégio do usuário logado
    Public A_Priv As TD_Privilegio
    ''' <summary>
    ''' Working array for L_fVerificaAcesso only. Slots 0 to 47 pair a resource code with a
    ''' privilege and are read in index order. The array is erased when that function ends, so it is
    ''' empty outside it.
    ''' </summary>
    Public A_Rec() As TD_Recurso

    ' Campos matriz pos660.mb0
    Public P_horIndGrpHorPrincipal As Boolean
    Public P_horCodGrupo As String = ""
    Public P_horCodHorario As String = ""
    Public P_horUsrPrivInd As String = ""
    Public P_horHorasFisicas As Single
    Public P_horHorasSemanais As Single
    Public P_horHorasDiaPadrao As Single
    Public P_horDiasValeTransp As Single
    Public P_horDiasValeRefeicao As Short
    Public P_horDescricao As String = ""
    Public P_horDiaSemana As Short
    Public P_horHorasDia As Single
    Public P_horDescanso As Short
    Public P_horData As Object
    Public P_horTipoOcor As Short
    Public P_horHoraInicM As String = ""
    Public P_horHoraFimM As String = ""
    Public P_horHoraInicT As String = ""
    Public P_horHoraFimT As String = ""
    Public P_horTipoTransp As Short
    Public P_horCodRubrica As Short
    Public P_horReferenciaRub As Double
    Public P_horValorRub As Double
    Public P_horTipoJornada As Short
    Public P_horCodFolha As String = ""
    Public P_horDenomTpFolha As String = ""
    Public P_horDenomRub As String = ""

    Public P_ModoOperacao As Short ' Passagem de parametros
    Public P_CodRetorno As Short ' Retorno da Inclusao/alteração/exclusão

    ' Campos para Listar Empregados (pos069.mb0)
    Public P_ListNrPrEmp As Short
    Public P_ListNrPrGlo As Short
    Public P_ListNrPrFil As Short

    ' Tabela When (pos040.mb0)
    Public P_grpCodGRPS As Short
    Public P_grpNomeParam As String = ""
    Public P_grpContParam As String = ""
    Public P_grpCompetTx As String = ""
    Public P_grpNroSeql As Short
    Public P_grpCompet As Integer

    'Campo hcgCodPessoa (pos020.mb0)
    Public P_hcgCodPessoa As Integer
    Public P_hcgCodAgrupMatr As String = ""
    Public P_hcgDataCodigo As Object
    Public P_hcgNroFilial As Short
    Public P_hcgNroMatricula As Integer
    Public P_hafFilial As Short 'opcao PORFILIAL

    'Desconsideradas
    Public DataDesconsiderada As String = ""
    Public HoraDesconsiderada As String = ""
    Public MotivoDesconsiderada As String = ""

    Public I_sPrivilegiosCustom As String = ""

#Region " FUNÇÕES DO MÓDULO "

    ''' <summary>
    ''' Rebuilt by sCarregaVetorFolha. Element 0 is left empty and the selected grid rows occupy 1
    ''' to UBound, so the upper bound equals the number of selected rows.
    ''' </summary>
    Private vFolha() As TFolha

    ''' <summary>
    ''' Returns the CodLotacao linked to a device serial in CPA_DISSOLLELOR. The serial is trimmed
    ''' and its single quotes are doubled so it stays one SQL literal. Only the first returned row
    ''' is read, and an unknown serial gives an empty string. The ByRef argument is not modified.
    ''' </summary>
    Public Function fBuscaLotREP(ByRef pNroFabricacaoREP As String) As String

        Dim lSql As String
        Dim lRs As ADODB.Recordset

        fBuscaLotREP = ""

        lSql = "select CodLotacao from CPA_DISSOLLELOR where NroFabricacaoREP='" & Replace(Trim(pNroFabricacaoREP), "'", "''") & "'"

        lRs = HSIS.BDConexao.Execute(lSql)

        If Not lRs.EOF Then

            ' Concatenating with the empty string makes the field value a String before it becomes
            ' the result.
            fBuscaLotREP = "" & lRs.Fields("CodLotacao").Value

        Else

            fBuscaLotREP = ""

        End If

        lRs = Nothing

    End Function

    ''' <summary>
    ''' Gives callers the vFolha array through VB6Support.CloneArray6. Index 0 is the unused slot
    ''' left by sCarregaVetorFolha, so loops over the result should run from 1 to fQtdVetorFolha.
    ''' </summary>
    Public Function fGetVetorFolha() As TFolha()

        fGetVetorFolha = VB6Support.CloneArray6(vFolha, False)

        ' Esta funcao retorna um vetor "fGetVetorFolha()" com as linhas do grid de Folhas
        ' Este vetor é carregado no momento da escolha das Folhas, ou aqui na Rotina.

    End Function

    ''' <summary>
    ''' Because sCarregaVetorFolha fills from index 1, the upper bound is the selected-row count:
    ''' three ticked rows give 3, and no ticked row gives 0. If UBound6 raises an error, Resume Next
    ''' skips the assignment and the function returns 0.
    ''' </summary>
    Public Function fQtdVetorFolha() As Short

        On Error Resume Next

        ' Esta Funcao devolve o numero de Linhas do Vetor
        fQtdVetorFolha = VB6ArrayMethods.UBound6(vFolha, 1)

    End Function

    ''' <summary>
    ''' Appends one line of text to a daily log file named Log plus the yyyymmdd of Now plus .txt,
    ''' placed in the folder the shell resolves for folder id 0 with the active control's window as
    ''' owner. The file is opened in Append mode and closed after every line, so entries accumulate
    ''' across calls and each new day starts a new file. On Error Resume Next swallows every
    ''' failure, so a line can be lost without any notice to the caller.
    ''' </summary>
    Public Sub arqLog(ByRef texto As String)

        Dim s As String
        Dim file As Short
        Dim lPos As Short
        Dim sRet As String
        Dim r, pidl As Integer
        ' 260 characters is the buffer length the ANSI SHGetPathFromIDList expects for pszPath, so
        ' the string is pre-filled to that size before the call writes into it.
        Const MAX_LENGTH = 260

        On Error Resume Next

        s = ""
        lPos = 0
        sRet = Space(MAX_LENGTH)

        r = SHGetSpecialFolderLocation(VisualBasic6_Support.Screen6.ActiveControl.hWnd, lPos, pidl)

        If r = 0 Then

            ' Create a buffer.
            sRet = Space(MAX_LENGTH)

            ' Get the path from the IDList.
            r = SHGetPathFromIDList(pidl, sRet)

            If r <> 0 Then

                ' The API writes a NUL after the path and leaves spaces beyond it, so the text is
                ' cut at the first NUL. If no NUL is found, s stays empty and the file name that
                ' follows begins with a backslash.
                If InStr(sRet, gsNULLCHAR) > 0 Then

                    s = Left(sRet, InStr(sRet, gsNULLCHAR) - 1)

                End If

                'Free the PIDL allocated by SHGetSpecialFolderLocation.
                CoTaskMemFree(pidl)
            End If
        End If

        ' The folder is joined with a backslash, Log, eight digits for year, month and day, and
        ' .txt, giving one file per calendar day.
        s = s & "\Log" & VB6Methods.Format6(Now, "yyyymmdd", 0, 0) & ".txt"
        s = Replace(s, "//", "/")

        ' FreeFile6 supplies a file number not in use, so opening the log does not clash with
        ' files other code has open.
        file = VB6FileMethods.FreeFile6(0)

        VB6FileMethods.FileOpen6(file, s, OpenMode.Append, OpenAccess.Default, OpenShare.Default, -1)

        VB6FileMethods.FilePrintLine6(file, texto)

        VB6FileMethods.FileClose6(file)

    End Sub
#End Region

#Region "Funções usadas nos Sistemas"

    ''' <summary>
    ''' Win32 imports used within this module by arqLog. Pointers are passed as 32-bit Integer
    ''' values, and the PIDL is released through CoTaskMemFree once the path has been read.
    ''' </summary>
    Private Declare Function SHGetSpecialFolderLocation Lib "shell32.dll" (ByVal hwndOwner As Integer, ByVal nFolder As Integer, ByRef pidl As Integer) As Integer
    Private Declare Function SHGetPathFromIDList Lib "shell32.dll" Alias "SHGetPathFromIDListA" (ByVal pidl As Integer, ByVal pszPath As String) As Integer
    Private Declare Sub CoTaskMemFree Lib "ole32.dll" (ByVal pv As Integer)

    ''' <summary>
    ''' Terminator searched for in the buffer returned by SHGetPathFromIDListA.
    ''' </summary>
    Private Const gsNULLCHAR As String = Chr(0)


    '************************************************************************************
    '* Função: Retorna o nome do dia da semana da tabela de dias, utilizada na CAEPE    *
    '* via ODBC.                                                                        *
    '************************************************************************************
    '* Parâmetros: pDia -> Dia da Semana                                                *
    '* Retorno: Dia da Semana (Seg / Ter / Qua...)                                      *
    '************************************************************************************
    Public Function L_fGetDiaSemana(ByVal pDia As Short) As String

        ' Asks oLib.CR_fDiaDaSemana for the name of pDia. Any answer whose first three letters are
        ' INV, in any letter case, is replaced by Normal; every other answer is passed through
        ' unchanged.
        Dim lDia As String

        lDia = oLib.CR_fDiaDaSemana(pDia)
        If Left(UCase(lDia), 3) = "INV" Then
            lDia = "Normal"
        End If
        L_fGetDiaSemana = lDia

    End Function


    Public Function CR_f77GetSituacaoPessoa(ByVal pCodPessoa As Object, ByVal pData As String) As String

        ' esta funcao retorn a situação da pessoa especificada (CodPessoa)
        ' pode ter 2 retornos:
        '                        01 - integrado
        '                        02 - desligado

        On Error GoTo L1

        Dim lSql As String
        Dim lRs As ADODB.Recordset

        ' inicialmente considera integrado
        CR_f77GetSituacaoPessoa = "01"

        ' With a blank date no query runs, lRs stays Nothing and the default 01 is returned. The
        ' Nothing test at L0 keeps the cleanup from failing in that case.
        If Trim(pData) <> "" Then

            ' The query keeps periods that start on or before pData and sorts the newest start
            ' first. Only the first row, the latest period started by that date, decides the
            ' answer; older rows are never read.
            lSql = "SELECT * FROM SITUACAO_PESSOA"
            lSql = lSql & " WHERE sitCodPessoa=" & pCodPessoa
            lSql = lSql & " AND sitDataInicio <= " & oLib.CR_FormatData(pData, HSIS.BDClasse)
            lSql = lSql & " ORDER BY sitCodPessoa ASC, sitDataInicio DESC"

            lRs = HSIS.BDConexao.Execute(lSql)

            If Not lRs.EOF Then

                ' An open-ended latest period means its situation still holds. Format6 with 0#
                ' pads a single digit, so situation code 2 becomes 02.
                If IsDBNull(lRs.Fields("sitDataFim").Value) Then

                    ' se a data de fim estiver em branco, então a chave é igual a data de i
                    CR_f77GetSituacaoPessoa = VB6Methods.Format6(lRs.Fields("sitCodSituacao").Value, "0#", 0, 0)

                Else

                    ' Both dates are formatted as yyyy/mm/dd text, where string order matches date
                    ' order, so this text comparison works as a date comparison. A period that
                    ' ended before pData sends the person back to 01; one ending on or after pData
                    ' still applies its own code.
                    If VB6Methods.Format6(lRs.Fields("sitDataFim").Value, "yyyy/mm/dd", 0, 0) < VB6Methods.Format6(pData, "yyyy/mm/dd", 0, 0) Then
                        CR_f77GetSituacaoPessoa = "01"

                    Else

                        CR_f77GetSituacaoPessoa = VB6Methods.Format6(lRs.Fields("sitCodSituacao").Value, "0#", 0, 0)

                    End If

                End If

            End If

        End If

L0:

        If Not lRs Is Nothing Then lRs.Close()
        lRs = Nothing

        Exit Function

L1:

        ' Any database or conversion error shows a message titled Busca Situação da Pessoa and
        ' then continues at L0. The result is whatever was assigned before the error, at least the
        ' default 01.
        CR_s77ExibeMsg(Err, "Busca Situação da Pessoa")

        Resume L0

    End Function


    ''' <summary>
    ''' Returns False only when the security component has no resource record for this custom id,
    ''' module and user; otherwise it returns True. Supervisors skip every check and keep all menus
    ''' enabled. For other users it pairs 48 resource codes with privileges and overrides each with
    ''' the individual privilege read from CRSegMgr80.RecursoSistema. It then walks the codes in
    ''' order, disabling FMDI menu entries and toolbar buttons and copying privileges into A_Priv.
    ''' </summary>
    Public Function L_fVerificaAcesso() As Boolean
        'Função que verifica todo o acesso do usuario logado para mostra apenas
        'os menus que ele possui acesso.

        On Error GoTo L1

        Dim MRec As New CRSegMgr80.RecursoSistema
        Dim ICont As Short
        Dim lNivel As Short
        Dim lSubNivel As Short

        L_fVerificaAcesso = True

        ' Supervisors jump straight to the cleanup at L0 with the result still True, and no
        ' control is touched.
        If HSIS.UsrNivel = crEnumUsrNivel.Supervisor Then
            GoTo L0
        End If
        'Pode customizar se quiser, na parte de script.
        ReDim A_Rec(47)
        ' Every slot starts with the user's general privilege level. A resource with no individual
        ' record therefore still gets that level rather than an empty privilege.
        For ICont = 0 To 47
            A_Rec(ICont).Privilegio = HSIS.UsrPrivilegioNivel
            VB6Methods.DoEvents6()
        Next ICont
        VB6Methods.DoEvents6()

        ' The order of these 48 codes matters. The second loop relies on each group header
        ' (CADASTRO, OPERACAO, UTILITS, RELAT) and each sub-header (MENSAL, ESCALA) coming before
        ' the items it gates, because the items read the lNivel and lSubNivel values the header
        ' left. Moving a code changes which menu flag gates it.
        A_Rec(0).CodRecurso = "CADASTRO"
        A_Rec(1).CodRecurso = "COLAB"
        A_Rec(2).CodRecurso = "GRPHORAR"
        A_Rec(3).CodRecurso = "HORARIO"
        A_Rec(4).CodRecurso = "JORNADA"
        A_Rec(5).CodRecurso = "CRACHA"
        A_Rec(6).CodRecurso = "LOCAISACC"
        A_Rec(7).CodRecurso = "FABRICREP"
        A_Rec(8).CodRecurso = "REPS"
        A_Rec(9).CodRecurso = "OCORRPTO"
        A_Rec(10).CodRecurso = "MOTIVOAFDT"
        A_Rec(11).CodRecurso = "DIAPONTE"
        A_Rec(12).CodRecurso = "OPERACAO"
        A_Rec(13).CodRecurso = "IMPARQAFD"
        A_Rec(14).CodRecurso = "LSTMRCIMP"
        A_Rec(15).CodRecurso = "PROCESSAM"
        A_Rec(16).CodRecurso = "LISTAOCORR"
        A_Rec(17).CodRecurso = "MENSAL"
        A_Rec(18).CodRecurso = "LISTAAPURA"
        A_Rec(19).CodRecurso = "EXPFOLHA"
        A_Rec(20).CodRecurso = "BCOHORAS"
        A_Rec(21).CodRecurso = "CPONTO"
        A_Rec(22).CodRecurso = "PARAM"
        A_Rec(23).CodRecurso = "ESCALA"
        A_Rec(24).CodRecurso = "TURMAESCAL"
        A_Rec(25).CodRecurso = "ESCSRVTURM"
        A_Rec(26).CodRecurso = "ESCSRV"
        A_Rec(27).CodRecurso = "HISTHORAR"
        A_Rec(28).CodRecurso = "ABONOCOLET"
        A_Rec(29).CodRecurso = "COMPET"
        A_Rec(30).CodRecurso = "ALTCOLHOR"
        A_Rec(31).CodRecurso = "MARCPENDTE"
        A_Rec(32).CodRecurso = "UTILITS"
        A_Rec(33).CodRecurso = "GERACRACHA"
        A_Rec(34).CodRecurso = "ATRBCRACHA"
        A_Rec(35).CodRecurso = "IMPCRACHA"
        A_Rec(36).CodRecurso = "GERARQAFDT"
        A_Rec(37).CodRecurso = "GERAACJEF"
        A_Rec(38).CodRecurso = "GERAHISHOR"
        A_Rec(39).CodRecurso = "CONVNAOREP"
        A_Rec(40).CodRecurso = "RELAT"
        A_Rec(41).CodRecurso = "RELOCOR"
        A_Rec(42).CodRecurso = "RELIMGCP"
        A_Rec(43).CodRecurso = "RELBCOHORA"
        A_Rec(44).CodRecurso = "RELAUSEN"
        A_Rec(45).CodRecurso = "RELJORN"
        A_Rec(46).CodRecurso = "RELAUDIT"
        A_Rec(47).CodRecurso = "RELESP"


        ' BuscaRecurso with MBFirst starts the enumeration. If the first read already returns
        ' crFimArquivo, there are no records, so the function returns False and leaves every menu
        ' as it was.
        With MRec
            .CustomID = HSIS.CustomID
            .NroModulo = HSIS.NroModulo
            .CodUsuario = HSIS.UsrNome
            .BuscaRecurso(crEnumModoBusca.MBFirst)
            If .Retorno = crEnumRetorno.crFimArquivo Then
                L_fVerificaAcesso = False
                GoTo L0
            End If
            ' Each record whose ItemID equals one of the 48 codes replaces that slot's privilege
            ' with PrivilegioIndividual. Unknown ids are ignored, and a repeated id keeps the last
            ' value read. The loop continues while Retorno is 0 and ends on any other return code.
            Do While .Retorno = 0
                Select Case .ItemID
                    Case "CADASTRO"
                        A_Rec(0).Privilegio = .PrivilegioIndividual
                    Case "COLAB"
                        A_Rec(1).Privilegio = .PrivilegioIndividual
                    Case "GRPHORAR"
                        A_Rec(2).Privilegio = .PrivilegioIndividual
                    Case "HORARIO"
                        A_Rec(3).Privilegio = .PrivilegioIndividual
                    Case "JORNADA"
                        A_Rec(4).Privilegio = .PrivilegioIndividual
                    Case "CRACHA"
                        A_Rec(5).Privilegio = .PrivilegioIndividual
                    Case "LOCAISACC"
                        A_Rec(6).Privilegio = .PrivilegioIndividual
                    Case "FABRICREP"
                        A_Rec(7).Privilegio = .PrivilegioIndividual
                    Case "REPS"
                        A_Rec(8).Privilegio = .PrivilegioIndividual
                    Case "OCORRPTO"
                        A_Rec(9).Privilegio = .PrivilegioIndividual
                    Case "MOTIVOAFDT"
                        A_Rec(10).Privilegio = .PrivilegioIndividual
                    Case "DIAPONTE"
                        A_Rec(11).Privilegio = .PrivilegioIndividual
                    Case "OPERACAO"
                        A_Rec(12).Privilegio = .PrivilegioIndividual
                    Case "IMPARQAFD"
                        A_Rec(13).Privilegio = .PrivilegioIndividual
                    Case "LSTMRCIMP"
                        A_Rec(14).Privilegio = .PrivilegioIndividual
                    Case "PROCESSAM"
                        A_Rec(15).Privilegio = .PrivilegioIndividual
                    Case "LISTAOCORR"
                        A_Rec(16).Privilegio = .PrivilegioIndividual
                    Case "MENSAL"
                        A_Rec(17).Privilegio = .PrivilegioIndividual
                    Case "LISTAAPURA"
                        A_Rec(18).Privilegio = .PrivilegioIndividual
                    Case "EXPFOLHA"
                        A_Rec(19).Privilegio = .PrivilegioIndividual
                    Case "BCOHORAS"
                        A_Rec(20).Privilegio = .PrivilegioIndividual
                    Case "CPONTO"
                        A_Rec(21).Privilegio = .PrivilegioIndividual
                    Case "PARAM"
                        A_Rec(22).Privilegio = .PrivilegioIndividual
                    Case "ESCALA"
                        A_Rec(23).Privilegio = .PrivilegioIndividual
                    Case "TURMAESCAL"
                        A_Rec(24).Privilegio = .PrivilegioIndividual
                    Case "ESCSRVTURM"
                        A_Rec(25).Privilegio = .PrivilegioIndividual
                    Case "ESCSRV"
                        A_Rec(26).Privilegio = .PrivilegioIndividual
                    Case "HISTHORAR"
                        A_Rec(27).Privilegio = .PrivilegioIndividual
                    Case "ABONOCOLET"
                        A_Rec(28).Privilegio = .PrivilegioIndividual
                    Case "COMPET"
                        A_Rec(29).Privilegio = .PrivilegioIndividual
                    Case "ALTCOLHOR"
                        A_Rec(30).Privilegio = .PrivilegioIndividual
                    Case "MARCPENDTE"
                        A_Rec(31).Privilegio = .PrivilegioIndividual
                    Case "UTILITS"
                        A_Rec(32).Privilegio = .PrivilegioIndividual
                    Case "GERACRACHA"
                        A_Rec(33).Privilegio = .PrivilegioIndividual
                    Case "ATRBCRACHA"
                        A_Rec(34).Privilegio = .PrivilegioIndividual
                    Case "IMPCRACHA"
                        A_Rec(35).Privilegio = .PrivilegioIndividual
                    Case "GERARQAFDT"
                        A_Rec(36).Privilegio = .PrivilegioIndividual
                    Case "GERAACJEF"
                        A_Rec(37).Privilegio = .PrivilegioIndividual
                    Case "GERAHISHOR"
                        A_Rec(38).Privilegio = .PrivilegioIndividual
                    Case "CONVNAOREP"
                        A_Rec(39).Privilegio = .PrivilegioIndividual
                    Case "RELAT"
                        A_Rec(40).Privilegio = .PrivilegioIndividual
                    Case "RELOCOR"
                        A_Rec(41).Privilegio = .PrivilegioIndividual
                    Case "RELIMGCP"
                        A_Rec(42).Privilegio = .PrivilegioIndividual
                    Case "RELBCOHORA"
                        A_Rec(43).Privilegio = .PrivilegioIndividual
                    Case "RELAUSEN"
                        A_Rec(44).Privilegio = .PrivilegioIndividual
                    Case "RELJORN"
                        A_Rec(45).Privilegio = .PrivilegioIndividual
                    Case "RELAUDIT"
                        A_Rec(46).Privilegio = .PrivilegioIndividual
                    Case "RELESP"
                        A_Rec(47).Privilegio = .PrivilegioIndividual
                End Select
                ' BuscaProximo moves to the next record and sets the Retorno value that the loop
                ' condition tests.
                .BuscaProximo(crEnumModoBusca.MBFirst)
                VB6Methods.DoEvents6()
            Loop
        End With


        ' lNivel 1 means the current top menu is fully closed, so its item cases are skipped;
        ' lSubNivel does the same for the Mensal and Escala sub-menus. Each header sets the flag
        ' again for its own group. For example, if OPERACAO lacks Executar, lNivel becomes 1,
        ' every item up to MARCPENDTE is skipped, and UTILITS then sets the flag anew.
        lNivel = 0
        For ICont = 0 To 47
            Select Case A_Rec(ICont).CodRecurso
                Case "CADASTRO" ''''''''''''''''''''''''''''''
                    ' Without Executar on CADASTRO, the whole Cadastros menu and its toolbar
                    ' buttons are disabled. lNivel 1 then makes the item cases through DIAPONTE
                    ' skip, so their A_Priv fields are not written in this run.
                    If Not CR_f76ChecaUsrPriv(A_Rec(ICont).Privilegio, crEnumPrivilegios.Executar, 1) Then
                        FMDI.mnuCadastros.Enabled = False
                        CType(FMDI, VB6Form).Controls6("Toolbar").Buttons("PESSOA").Enabled = False
                        CType(FMDI, VB6Form).Controls6("Toolbar").Buttons("GRPHORARIO").Enabled = False
                        CType(FMDI, VB6Form).Controls6("Toolbar").Buttons("HORARIO").Enabled = False
                        CType(FMDI, VB6Form).Controls6("Toolbar").Buttons("JORNADA").Enabled = False
                        CType(FMDI, VB6Form).Controls6("Toolbar").Buttons("CRACHA").Enabled = False
                        CType(FMDI, VB6Form).Controls6("Toolbar").Buttons("DISSOLLELOR").Enabled = False
                        CType(FMDI, VB6Form).Controls6("Toolbar").Buttons("OCORRENCIA").Enabled = False
                        lNivel = 1 ' Menu principal => todas as opções bloqueadas
                    Else
                        lNivel = 0 ' Menu principal => alguma opção liberada
                    End If
                Case "COLAB" '''''''''''''''''''''''''''''''''
                    If lNivel = 0 Then
                        ' The privilege is copied into A_Priv only inside an open group, so
                        ' A_Priv.CadColab is written only when the Cadastros menu was allowed.
                        A_Priv.CadColab = A_Rec(ICont).Privilegio
                        If Not CR_f76ChecaUsrPriv(A_Priv.CadColab, crEnumPrivilegios.Executar, 1) Then
                            ' A denied COLAB resource disables its own register entry 0 and also
                            ' operations entry 17 and register entry 16.
                            FMDI.mnuCadOpc(0).Enabled = False
                            CType(FMDI, VB6Form).Controls6("Toolbar").Buttons("PESSOA").Enabled = False
                            FMDI.mnuOperOpc(17).Enabled = False
                            FMDI.mnuCadOpc(16).Enabled = False
                        End If
                    End If
                Case "GRPHORAR" '''''''''''''''''''''''''''''''
                    If lNivel = 0 Then
                        A_Priv.CadGrupoHorario = A_Rec(ICont).Privilegio
                        If Not CR_f76ChecaUsrPriv(A_Priv.CadGrupoHorario, crEnumPrivilegios.Executar, 1) Then
                            FMDI.mnuCadOpc(1).Enabled = False
                            CType(FMDI, VB6Form).Controls6("Toolbar").Buttons("GRPHORARIO").Enabled = False
                        End If
                    End If
                Case "HORARIO" '''''''''''''''''''''''''''''''
                    If lNivel = 0 Then
                        A_Priv.CadHorario = A_Rec(ICont).Privilegio
                        If Not CR_f76ChecaUsrPriv(A_Priv.CadHorario, crEnumPrivilegios.Executar, 1) Then
                            FMDI.mnuCadOpc(2).Enabled = False
                            CType(FMDI, VB6Form).Controls6("Toolbar").Buttons("HORARIO").Enabled = False
                        End If
                    End If
                Case "JORNADA" ''''''''''''''''''''''''''''''''
                    If lNivel = 0 Then
                        A_Priv.CadJornada = A_Rec(ICont).Privilegio
                        If Not CR_f76ChecaUsrPriv(A_Priv.CadJornada, crEnumPrivilegios.Executar, 1) Then
                            FMDI.mnuCadOpc(3).Enabled = False
                            CType(FMDI, VB6Form).Controls6("Toolbar").Buttons("JORNADA").Enabled = False
                        End If
                    End If
                Case "CRACHA" ''''''''''''''''''''''''''''''''
                    If lNivel = 0 Then
                        A_Priv.CadCracha = A_Rec(ICont).Privilegio
                        If Not CR_f76ChecaUsrPriv(A_Priv.CadCracha, crEnumPrivilegios.Executar, 1) Then
                            FMDI.mnuCadOpc(5).Enabled = False
                            CType(FMDI, VB6Form).Controls6("Toolbar").Buttons("CRACHA").Enabled = False
                        End If
                    End If
                Case "LOCAISACC" ''''''''''''''''''''''''''''''''''''
                    If lNivel = 0 Then
                        A_Priv.CadLocais = A_Rec(ICont).Privilegio
                        If Not CR_f76ChecaUsrPriv(A_Priv.CadLocais, crEnumPrivilegios.Executar, 1) Then
                            FMDI.mnuCadOpc(7).Enabled = False
                        End If
                    End If
                Case "FABRICREP"
                    If lNivel = 0 Then
                        A_Priv.CadFabricantes = A_Rec(ICont).Privilegio
                        If Not CR_f76ChecaUsrPriv(A_Priv.CadFabricantes, crEnumPrivilegios.Executar, 1) Then
                            FMDI.mnuCadOpc(8).Enabled = False
                        End If
                    End If
                Case "REPS"
                    If lNivel = 0 Then
                        A_Priv.CadDissollelors = A_Rec(ICont).Privilegio
                        If Not CR_f76ChecaUsrPriv(A_Priv.CadDissollelors, crEnumPrivilegios.Executar, 1) Then
                            FMDI.mnuCadOpc(9).Enabled = False
                            CType(FMDI, VB6Form).Controls6("Toolbar").Buttons("DISSOLLELOR").Enabled = False
                        End If
                    End If
                Case "OCORRPTO"
                    If lNivel = 0 Then
                        A_Priv.CadOcorrPonto = A_Rec(ICont).Privilegio
                        If Not CR_f76ChecaUsrPriv(A_Priv.CadOcorrPonto, crEnumPrivilegios.Executar, 1) Then
                            FMDI.mnuCadOpc(10).Enabled = False
                            CType(FMDI, VB6Form).Controls6("Toolbar").Buttons("OCORRENCIA").Enabled = False
                        End If
                    End If
                Case "MOTIVOAFDT"
                    If lNivel = 0 Then
                        ' Unlike its neighbours, this case only toggles register entry 11 and
                        ' stores nothing in A_Priv.
                        If Not CR_f76ChecaUsrPriv(A_Rec(ICont).Privilegio, crEnumPrivilegios.Executar, 1) Then
                            FMDI.mnuCadOpc(11).Enabled = False
                        End If
                    End If
                Case "DIAPONTE"
                    If lNivel = 0 Then
                        A_Priv.CadDiaPonte = A_Rec(ICont).Privilegio
                        If Not CR_f76ChecaUsrPriv(A_Priv.CadDiaPonte, crEnumPrivilegios.Executar, 1) Then
                            FMDI.mnuCadOpc(12).Enabled = False
                        End If
                    End If
                Case "OPERACAO" ''''''''''''''''''''''''''''''''
                    ' Opens or closes the Operação group. Executar sets lNivel back to 0 whatever
                    ' the Cadastros outcome was. Otherwise the menu and five toolbar buttons are
                    ' disabled, and lNivel 1 skips the items through MARCPENDTE.
                    If CR_f76ChecaUsrPriv(A_Rec(ICont).Privilegio, crEnumPrivilegios.Executar, 1) Then
                        lNivel = 0 ' Menu Movimentação => Alguma opção liberada
                    Else
                        CR77LibView.FMDI.mnuOperacao.Enabled = False
                        CType(CR77LibView.FMDI, VB6Form).Controls6("Toolbar").Buttons("IMPORTAAFD").Enabled = False
                        CType(CR77LibView.FMDI, VB6Form).Controls6("Toolbar").Buttons("PROCESSA").Enabled = False
                        CType(CR77LibView.FMDI, VB6Form).Controls6("Toolbar").Buttons("CPONTO").Enabled = False
                        CType(CR77LibView.FMDI, VB6Form).Controls6("Toolbar").Buttons("PARAMETRO").Enabled = False
                        CType(CR77LibView.FMDI, VB6Form).Controls6("Toolbar").Buttons("COMPET").Enabled = False
                        lNivel = 1 ' Menu Operacao => todas as opções bloqueadas
                    End If
                Case "IMPARQAFD" '''''''''''''''''''''''''''''''
                    If lNivel = 0 Then ' Menu Movimentação => Alguma opção liberada
                        A_Priv.Parametros = A_Rec(ICont).Privilegio
                        If Not CR_f76ChecaUsrPriv(A_Rec(ICont).Privilegio, crEnumPrivilegios.Executar, 1) Then
                            CR77LibView.FMDI.mnuOperOpc(0).Enabled = False
                            CType(CR77LibView.FMDI, VB6Form).Controls6("Toolbar").Buttons("IMPORTAAFD").Enabled = False
                        End If
                    End If
                Case "LSTMRCIMP" ''''''''''''''''''''''''''''''''
                    ' A_Priv.LSTMRCIMP is written before the group test, so it holds this
                    ' privilege even when the Operação menu is closed.
                    A_Priv.LSTMRCIMP = A_Rec(ICont).Privilegio
                    If lNivel = 0 Then ' Menu Movimentação => Alguma opção liberada
                        A_Priv.LSTMRCIMP = A_Rec(ICont).Privilegio
                        If Not CR_f76ChecaUsrPriv(A_Rec(ICont).Privilegio, crEnumPrivilegios.Executar, 1) Then
                            CR77LibView.FMDI.mnuOperOpc(1).Enabled = False
                        End If
                    End If
                Case "PROCESSAM" '''''''''''''''''''''''''''''''''
                    If lNivel = 0 Then ' Menu Movimentação => Alguma opção liberada
                        A_Priv.PROCESSAM = A_Rec(ICont).Privilegio
                        If Not CR_f76ChecaUsrPriv(A_Rec(ICont).Privilegio, crEnumPrivilegios.Executar, 1) Then
                            CR77LibView.FMDI.mnuOperOpc(2).Enabled = False
                            CType(CR77LibView.FMDI, VB6Form).Controls6("Toolbar").Buttons("PROCESSA").Enabled = False
                        End If
                    End If
                Case "LISTAOCORR"
                    If lNivel = 0 Then ' Menu Movimentação => Alguma opção liberada
                        A_Priv.LISTAOCORR = A_Rec(ICont).Privilegio
                        If Not CR_f76ChecaUsrPriv(A_Rec(ICont).Privilegio, crEnumPrivilegios.Executar, 1) Then
                            CR77LibView.FMDI.mnuOperOpc(3).Enabled = False
                        End If
                    End If
                Case "MENSAL" ''''''''''''''''''''''''''''''''''''
                    If lNivel = 0 Then ' Menu Movimentação => Alguma opção liberada
                        ' A sub-header. When Operação is open, MENSAL's own Executar decides
                        ' lSubNivel. When Operação is closed, lSubNivel is forced to 1 so that
                        ' LISTAAPURA, EXPFOLHA and BCOHORAS, which test only lSubNivel, are
                        ' skipped as well.
                        If Not CR_f76ChecaUsrPriv(A_Rec(ICont).Privilegio, crEnumPrivilegios.Executar, 1) Then
                            CR77LibView.FMDI.mnuOperOpc(5).Enabled = False
                            CType(CR77LibView.FMDI, VB6Form).Controls6("Toolbar").Buttons("LISTAPURA").Enabled = False
                            lSubNivel = 1 ' Menu Movimentação => Mensal => Todas as opções bloquedas
                        Else
                            lSubNivel = 0  'Menu Movimentação => Mensal => algumas opções liberadas
                        End If
                    Else
                        lSubNivel = 1 ' Menu Movimentação => Mensal => Todas as opções bloquedas
                    End If
                Case "LISTAAPURA"

                    If lSubNivel = 0 Then ' Menu Movimentação => Mensal => Alguma opção liberada
                        A_Priv.LISTAAPURA = A_Rec(ICont).Privilegio
                        If Not CR_f76ChecaUsrPriv(A_Rec(ICont).Privilegio, crEnumPrivilegios.Executar, 1) Then
                            CR77LibView.FMDI.mnuOperProcOpc(0).Enabled = False
                            CType(CR77LibView.FMDI, VB6Form).Controls6("Toolbar").Buttons("LISTAPURA").Enabled = False
                        End If
                    End If
                Case "EXPFOLHA"
                    If lSubNivel = 0 Then ' Menu Movimentação => Mensal => Alguma opção liberada
                        A_Priv.EXPFOLHA = A_Rec(ICont).Privilegio
                        If Not CR_f76ChecaUsrPriv(A_Rec(ICont).Privilegio, crEnumPrivilegios.Executar, 1) Then
                            CR77LibView.FMDI.mnuOperProcOpc(1).Enabled = False
                        End If
                    End If
                Case "BCOHORAS"
                    If lSubNivel = 0 Then ' Menu Movimentação => Mensal => Alguma opção liberada
                        A_Priv.BancoHoras = A_Rec(ICont).Privilegio
                        If Not CR_f76ChecaUsrPriv(A_Rec(ICont).Privilegio, crEnumPrivilegios.Executar, 1) Then
                            CR77LibView.FMDI.mnuOperProcOpc(2).Enabled = False
                        End If
                    End If
                Case "CPONTO"
                    ' CPONTO comes after the Mensal items but is gated by lNivel, not lSubNivel.
                    ' When denied, it also disables report entry 14, which it reaches through
                    ' Controls6 by name and index.
                    If lNivel = 0 Then ' Menu Movimentação => Alguma opção liberada
                        A_Priv.CPONTO = A_Rec(ICont).Privilegio
                        If Not CR_f76ChecaUsrPriv(A_Rec(ICont).Privilegio, crEnumPrivilegios.Executar, 1) Then
                            CR77LibView.FMDI.mnuOperOpc(7).Enabled = False
                            CType(CR77LibView.FMDI, VB6Form).Controls6("Toolbar").Buttons("CPONTO").Enabled = False
                            CType(CR77LibView.FMDI, VB6Form).Controls6("mnuRelatOpc", 14).Enabled = False  '<- Cartão ponto
                        End If
                    End If
                Case "PARAM"
                    If lNivel = 0 Then ' Menu Movimentação => Alguma opção liberada
                        A_Priv.Parametros = A_Rec(ICont).Privilegio
                        If Not CR_f76ChecaUsrPriv(A_Rec(ICont).Privilegio, crEnumPrivilegios.Executar, 1) Then
                            CR77LibView.FMDI.mnuOperOpc(8).Enabled = False
                            CType(CR77LibView.FMDI, VB6Form).Controls6("Toolbar").Buttons("PARAMETRO").Enabled = False
                        End If
                    End If
                Case "ESCALA"
                    If lNivel = 0 Then ' Menu Movimentação => Alguma opção liberada
                        ' Second sub-header, working like MENSAL. It gates TURMAESCAL, ESCSRVTURM
                        ' and ESCSRV through lSubNivel, and it forces lSubNivel to 1 when the
                        ' Operação group is closed.
                        If Not CR_f76ChecaUsrPriv(A_Rec(ICont).Privilegio, crEnumPrivilegios.Executar, 1) Then
                            CR77LibView.FMDI.mnuOperOpc(10).Enabled = False
                            CType(CR77LibView.FMDI, VB6Form).Controls6("Toolbar").Buttons("ESCALA").Enabled = False
                            lSubNivel = 1 ' Menu Movimentação => Escala => Todas as opções bloquedas
                        Else
                            lSubNivel = 0  'Menu Movimentação => Escala => algumas opções liberadas
                        End If
                    Else
                        lSubNivel = 1 ' Menu Movimentação => Escala => Todas as opções bloquedas
                    End If
                Case "TURMAESCAL"
                    If lSubNivel = 0 Then ' Menu Movimentação => Escala
                        A_Priv.TurmaEscala = A_Rec(ICont).Privilegio
                        If Not CR_f76ChecaUsrPriv(A_Rec(ICont).Privilegio, crEnumPrivilegios.Executar, 1) Then
                            CR77LibView.FMDI.mnuOperEscOpc(0).Enabled = False
                        End If
                    End If
                Case "ESCSRVTURM"
                    ' A_Priv.EscServTurma, and A_Priv.EscServ below, are written before the
                    ' sub-menu test, so they are filled even when Escala is closed.
                    A_Priv.EscServTurma = A_Rec(ICont).Privilegio
                    If lSubNivel = 0 Then ' Menu Movimentação => Escala
                        If Not CR_f76ChecaUsrPriv(A_Rec(ICont).Privilegio, crEnumPrivilegios.Executar, 1) Then
                            CR77LibView.FMDI.mnuOperEscOpc(1).Enabled = False
                        End If
                    End If
                Case "ESCSRV"
                    A_Priv.EscServ = A_Rec(ICont).Privilegio
                    If lSubNivel = 0 Then ' Menu Movimentação => Escala
                        If Not CR_f76ChecaUsrPriv(A_Rec(ICont).Privilegio, crEnumPrivilegios.Executar, 1) Then
                            CR77LibView.FMDI.mnuOperEscOpc(2).Enabled = False
                            CType(CR77LibView.FMDI, VB6Form).Controls6("Toolbar").Buttons("ESCALA").Enabled = False
                        End If
                    End If
                Case "HISTHORAR"
                    ' From HISTHORAR through MARCPENDTE, the A_Priv field is written before the
                    ' group test whenever the walk reaches the case; only the menu change depends
                    ' on lNivel. A denied HISTHORAR disables operations entries 12 and 19.
                    A_Priv.HISTHORAR = A_Rec(ICont).Privilegio
                    If lNivel = 0 Then
                        If Not CR_f76ChecaUsrPriv(A_Rec(ICont).Privilegio, crEnumPrivilegios.Executar, 1) Then
                            CR77LibView.FMDI.mnuOperOpc(12).Enabled = False
                            CR77LibView.FMDI.mnuOperOpc(19).Enabled = False
                        End If
                    End If
                Case "ABONOCOLET"
                    A_Priv.ABONOCOLET = A_Rec(ICont).Privilegio
                    If lNivel = 0 Then
                        If Not CR_f76ChecaUsrPriv(A_Rec(ICont).Privilegio, crEnumPrivilegios.Executar, 1) Then
                            CR77LibView.FMDI.mnuOperOpc(13).Enabled = False
                        End If
                    End If
                Case "COMPET"
                    A_Priv.Competencia = A_Rec(ICont).Privilegio
                    If lNivel = 0 Then
                        If Not CR_f76ChecaUsrPriv(A_Rec(ICont).Privilegio, crEnumPrivilegios.Executar, 1) Then
                            FMDI.mnuOperOpc(16).Enabled = False
                            CType(FMDI, VB6Form).Controls6("Toolbar").Buttons("COMPET").Enabled = False
                        End If
                    End If
                Case "ALTCOLHOR"
                    A_Priv.ALTCOLHOR = A_Rec(ICont).Privilegio
                    If lNivel = 0 Then
                        If Not CR_f76ChecaUsrPriv(A_Rec(ICont).Privilegio, crEnumPrivilegios.Executar, 1) Then
                            CR77LibView.FMDI.mnuOperOpc(17).Enabled = False
                        End If
                    End If
                Case "MARCPENDTE"
                    A_Priv.MARCPENDTE = A_Rec(ICont).Privilegio
                    If lNivel = 0 Then
                        If Not CR_f76ChecaUsrPriv(A_Rec(ICont).Privilegio, crEnumPrivilegios.Executar, 1) Then
                            CR77LibView.FMDI.mnuOperOpc(18).Enabled = False
                        End If
                    End If
                Case "UTILITS" '''''''''''''''''''''''''''''''''''''''
                    ' Header of the Utilitários group. Its Executar privilege sets lNivel for
                    ' GERACRACHA through CONVNAOREP; when denied, only the top menu itself is
                    ' disabled here.
                    If CR_f76ChecaUsrPriv(A_Rec(ICont).Privilegio, crEnumPrivilegios.Executar, 1) Then
                        lNivel = 0 ' Menu Utilitários => algumas opções liberadas
                    Else
                        CR77LibView.FMDI.mnuUtilitarios.Enabled = False
                        lNivel = 1 ' Menu Utilitários => Todas as opções bloqueadas
                    End If
                Case "GERACRACHA"
                    If lNivel = 0 Then ' Menu Utilitários => algumas opções liberadas
                        A_Priv.GERACRACHA = A_Rec(ICont).Privilegio
                        If Not CR_f76ChecaUsrPriv(A_Rec(ICont).Privilegio, crEnumPrivilegios.Executar, 1) Then
                            CR77LibView.FMDI.mnuUtilOpc(1).Enabled = False
                        End If
                    End If
                Case "ATRBCRACHA"
                    If lNivel = 0 Then ' Menu Utilitários => algumas opções liberadas
                        A_Priv.ATRBCRACHA = A_Rec(ICont).Privilegio
                        If Not CR_f76ChecaUsrPriv(A_Rec(ICont).Privilegio, crEnumPrivilegios.Executar, 1) Then
                            CR77LibView.FMDI.mnuUtilOpc(2).Enabled = False
                        End If
                    End If
                Case "IMPCRACHA"
                    If lNivel = 0 Then ' Menu Utilitários => algumas opções liberadas
                        A_Priv.IMPCRACHA = A_Rec(ICont).Privilegio
                        If Not CR_f76ChecaUsrPriv(A_Rec(ICont).Privilegio, crEnumPrivilegios.Executar, 1) Then
                            CR77LibView.FMDI.mnuUtilOpc(3).Enabled = False
                        End If
                    End If
                Case "GERARQAFDT"
                    If lNivel = 0 Then ' Menu Utilitários => algumas opções liberadas
                        A_Priv.GERARQAFDT = A_Rec(ICont).Privilegio
                        If Not CR_f76ChecaUsrPriv(A_Rec(ICont).Privilegio, crEnumPrivilegios.Executar, 1) Then
                            CR77LibView.FMDI.mnuUtilOpc(5).Enabled = False
                        End If
                    End If
                Case "GERAACJEF"
                    If lNivel = 0 Then ' Menu Utilitários => algumas opções liberadas
                        A_Priv.GERAACJEF = A_Rec(ICont).Privilegio
                        If Not CR_f76ChecaUsrPriv(A_Rec(ICont).Privilegio, crEnumPrivilegios.Executar, 1) Then
                            CR77LibView.FMDI.mnuUtilOpc(6).Enabled = False
                        End If
                    End If
                Case "GERAHISHOR"
                    If lNivel = 0 Then ' Menu Utilitários => algumas opções liberadas
                        A_Priv.GERAHISHOR = A_Rec(ICont).Privilegio
                        If Not CR_f76ChecaUsrPriv(A_Rec(ICont).Privilegio, crEnumPrivilegios.Executar, 1) Then
                            CR77LibView.FMDI.mnuUtilOpc(7).Enabled = False
                        End If
                    End If
                Case "CONVNAOREP"
                    If lNivel = 0 Then ' Menu Utilitários => algumas opções liberadas
                        A_Priv.CONVNAOREP = A_Rec(ICont).Privilegio
                        If Not CR_f76ChecaUsrPriv(A_Rec(ICont).Privilegio, crEnumPrivilegios.Executar, 1) Then
                            CR77LibView.FMDI.mnuUtilOpc(9).Enabled = False
                        End If
                    End If
                Case "RELAT" ''''''''''''''''''''''''''''''''''''''
                    ' Header of the reports group. Its items below test the Leitura privilege
                    ' instead of Executar, and they store nothing in A_Priv.
                    If CR_f76ChecaUsrPriv(A_Rec(ICont).Privilegio, crEnumPrivilegios.Executar, 1) Then
                        lNivel = 0
                    Else
                        CR77LibView.FMDI.mnuRelat.Enabled = False
                        lNivel = 1
                    End If

                Case "RELOCOR" ''''''''''''''''''''''''''''''''
                    If lNivel = 0 Then
                        ' A denied RELOCOR disables two report entries, 1 and 9; RELIMGCP below
                        ' likewise disables 3 and 13.
                        If Not CR_f76ChecaUsrPriv(A_Rec(ICont).Privilegio, crEnumPrivilegios.Leitura, 1) Then
                            CR77LibView.FMDI.mnuRelatOpc(1).Enabled = False
                            CR77LibView.FMDI.mnuRelatOpc(9).Enabled = False
                        End If
                    End If
                Case "RELIMGCP"
                    If lNivel = 0 Then
                        If Not CR_f76ChecaUsrPriv(A_Rec(ICont).Privilegio, crEnumPrivilegios.Leitura, 1) Then
                            CR77LibView.FMDI.mnuRelatOpc(3).Enabled = False
                            CR77LibView.FMDI.mnuRelatOpc(13).Enabled = False
                        End If
                    End If
                Case "RELBCOHORA"
                    If lNivel = 0 Then
                        If Not CR_f76ChecaUsrPriv(A_Rec(ICont).Privilegio, crEnumPrivilegios.Leitura, 1) Then
                            CR77LibView.FMDI.mnuRelatOpc(5).Enabled = False
                        End If
                    End If
                Case "RELAUSEN"
                    If lNivel = 0 Then
                        If Not CR_f76ChecaUsrPriv(A_Rec(ICont).Privilegio, crEnumPrivilegios.Leitura, 1) Then
                            CR77LibView.FMDI.mnuRelatOpc(6).Enabled = False
                        End If
                    End If
                Case "RELJORN"
                    If lNivel = 0 Then
                        If Not CR_f76ChecaUsrPriv(A_Rec(ICont).Privilegio, crEnumPrivilegios.Leitura, 1) Then
                            CR77LibView.FMDI.mnuRelatOpc(8).Enabled = False
                        End If
                    End If
                Case "RELAUDIT"
                    If lNivel = 0 Then
                        If Not CR_f76ChecaUsrPriv(A_Rec(ICont).Privilegio, crEnumPrivilegios.Leitura, 1) Then
                            CR77LibView.FMDI.mnuRelatOpc(10).Enabled = False
                        End If
                    End If
                Case "RELESP"
                    If lNivel = 0 Then
                        If Not CR_f76ChecaUsrPriv(A_Rec(ICont).Privilegio, crEnumPrivilegios.Leitura, 1) Then
                            CR77LibView.FMDI.mnuRelatOpc(16).Enabled = False
                        End If
                    End If
            End Select
            ' DoEvents6 lets the window process pending messages between items, so the interface
            ' keeps repainting during the walk.
            VB6Methods.DoEvents6()
        Next

' The normal path and the Supervisor shortcut both end here. A_Rec is erased, so only A_Priv and
' the enabled state of the controls remain as results.
L0:
        MRec = Nothing
        VB6ArrayMethods.Erase6(A_Rec)

        Exit Function

L1:

        ' Each error resumes at the statement after the one that failed. A missing toolbar button
        ' or menu index therefore skips only that one change, and the walk continues.
        Resume Next

    End Function

    '************************************************************************************
    '* Função: Checa se o endereço é um IP válido                                       *
    '************************************************************************************
    '* Parâmetros: pEndIP = Endereço IP (primeiro octeto = 0 a 255)                     *
    '************************************************************************************
    Public Function CR_f77ValidaIP(ByVal pEndIP As String) As Boolean

        Dim lLen As Short
        Dim lPosI As Short
        Dim lPosF As Short
        Dim lIt As Short
        Dim lStatus As Boolean
        Dim lIP(4) As String


        ' Esta Funcao Testa se o formato do IP Informado é valido
        lLen = VB6Methods.Len6(pEndIP)

        ' An empty string fails at once, before any parsing.
        If lLen = 0 Then
            CR_f77ValidaIP = False
            Exit Function
        End If

        lStatus = True

        lPosI = 1
        lIt = 0
        Do
            lPosF = InStr(lPosI, pEndIP, ".")

            If lPosF Then
                ' Takes the text from lPosI up to just before the dot. Two consecutive dots give
                ' an empty part, which later fails the numeric test.
                lIP(lIt) = Mid(pEndIP, lPosI, lPosF - lPosI)
                lIt = lIt + 1
                lPosI = lPosF + 1
            Else
                ' With no further dot, the rest of the string is the last part. A trailing dot, as
                ' in 1.2.3., leaves an empty fourth part that fails the numeric test.
                lIP(lIt) = Mid(pEndIP, lPosI, (lLen + 1) - lPosI)
                Exit Do
            End If
        Loop While lIt <= 3


        If lIt = 3 Then
            For lIt = 0 To 3
                ' The numeric test must come first, because CDbl on non-numeric text raises an
                ' error.
                If VB6Methods.IsNumeric6(lIP(lIt)) = False Then
                    lStatus = False
                    Exit For
                End If
                ' Range check on the numeric value: 256 or -1 fails. The loop stops at the first
                ' bad part.
                If CDbl(lIP(lIt)) < 0 Or CDbl(lIP(lIt)) > 255 Then
                    lStatus = False
                    Exit For
                End If
            Next
        Else
            lStatus = False
        End If

        CR_f77ValidaIP = lStatus

        ' Na chamada desta funcao, aceita-se apenas "FALSE" como invalido

    End Function

    '************************************************************************************
    '* Função: Retorna os dados do arquivo de parametros da empresa.                    *
    '************************************************************************************
    '* Parâmetros: pCodEmp => Codigo da empresa                                         *
    '************************************************************************************
    Public Function CR_f77GetParamPonto(ByRef pCodEmp As String) As o77RegParametro

        ' Builds a parameter record for a company from o77CadParametro. With no rows it returns a
        ' record filled with fixed defaults. With rows it starts from a fresh o77RegParametro and
        ' sets only the properties whose Codigo appears, so properties without a row keep the
        ' class's own initial values, not the defaults listed below. When an error interrupts the
        ' With block, the result is never assigned and the caller gets Nothing.
        On Error GoTo L1

        Dim lParam As New o77CadParametro
        Dim lParamReg As o77Parametro
        Dim lRegPto As New o77RegParametro

        ' sem empresa informada, buscamos na empresa 000
        If pCodEmp = "" Then
            ' pCodEmp is ByRef, so a blank code is also changed to 000 in the caller's variable.
            pCodEmp = "000"
        End If

        With lParam
            .BDClasse = HSIS.BDClasse
            SetaConexao(.BDConexao)
            ' Carrega is called with the company code and 0 only after the database class and
            ' connection have been handed to the loader.
            .Carrega(pCodEmp, 0)

            If .Parametros.Count = 0 Then
                ' Zero rows selects the default branch, which replaces the instance created in the
                ' declaration with a new one. This branch does not set CompensaIntervalo,
                ' IntervaloEntreMarcas or UsaIdentIntervaloExtrapolado; those come only from rows
                ' 8, 9 and 28.
                lRegPto = New o77RegParametro
                'Se não encontrar, vamos carregar o objeto pelo menos com os valores padrão
                lRegPto.AtrasoMaximo = 5
                lRegPto.CrachaNumDigitos = 20
                lRegPto.CrachaUsaDV = 0
                lRegPto.DiaFechamPonto = 0
                lRegPto.RubricaContFaltas = 0
                lRegPto.GeraPerdaDSR = 0
                lRegPto.FormasPerdaDSR = 0
                lRegPto.EntradaAntecipadaMáxima = 5
                lRegPto.SaídaAntecipadaMáxima = 5
                lRegPto.SaídaPostergadaMáxima = 5
                ' DiretorioAtualizacao is the only default taken from the session instead of a
                ' constant.
                lRegPto.DiretorioAtualizacao = HSIS.DiretorioTemp
                lRegPto.TempoAtualizacao = 10
                lRegPto.UsaServidorAtualizacao = 0
                lRegPto.UsaIdentFolgaEferiado = 0
                lRegPto.UsaIdentIntervaloNusu = 0
                lRegPto.ESCALAHorasNormalExtra = 1
                lRegPto.UsaContadorDiasDSRFolga = 0
                lRegPto.PrazoEdMarcacoes = 0
                lRegPto.TipoAbragOcor = 0
                lRegPto.DescontaInterv = 0
                lRegPto.HorasMinDesc = 0
                lRegPto.HorasAdescontar = 0
                lRegPto.UsaRateio = 0
                lRegPto.UsaGpsPWEB = 0
                lRegPto.PrazoEdMarcacoesFim = 0
                lRegPto.UsaIdentIntervaloNusuFlex = 0
                lRegPto.GrupodeRubricasEspelhoPto = 0
                lRegPto.Owner = ""
                lRegPto.DiretorioConex = ""
                lRegPto.HoraNotInicio = 1320
                lRegPto.HoraNotFim = 300
                lRegPto.UsaHorNotExtendida = 0
                lRegPto.BcoHorasFolha = ""
                lRegPto.BcoHorasSaldoNeg = ""
                lRegPto.BcoHorasSaldoPos = ""
                lRegPto.BcoHorasAtualNeg = ""
                lRegPto.BcoHorasAtualPos = ""
                lRegPto.BcoHorasPagoNeg = ""
                lRegPto.BcoHorasPagoPos = ""
                lRegPto.ExcluiOcor34 = 0
                lRegPto.UsaToleranciaFlexivel = 0
                lRegPto.ToleranciaFlexAtraso = 0
                lRegPto.ToleranciaFlexExtra = 0
                lRegPto.UsaToleranciaDiaria = 0
                lRegPto.ToleranciaDiaria = 0
                lRegPto.JustificativaPadrao = 0
                lRegPto.UsaToleranciaDiariaTotal = 0
                lRegPto.DependeAprovacaoPWEB = 0
                lRegPto.DependeAprovacaoPortal = 0
                lRegPto.HorasCompAtualNeg = ""
                lRegPto.HorasCompAtualPos = ""
                lRegPto.HorasCompPagoNeg = ""
                lRegPto.HorasCompPagoPos = ""
                lRegPto.HorasCompSaldoNeg = ""
                lRegPto.HorasCompSaldoPos = ""
                lRegPto.GeraInterjornada = 0
                lRegPto.IntervaloNotFixo = 0
                lRegPto.JustificativaAutomatica = 0
                lRegPto.ToleranciaMudaFlexFixo = 0
                lRegPto.TipoInterPreAssinalado = 0
                lRegPto.SeparaIntervaloNusu = 0
                lRegPto.UsaLimiteCHDiaria = 0
                lRegPto.HorasLimiteCHDiaria = 0
                lRegPto.FaltasDetalhadasMov = 0
                lRegPto.GeraAdicNotEstFlex = 0
                lRegPto.GrupoRubricaBH = 0
                lRegPto.UsaQuadroBHComp = 0
                lRegPto.PermiteProcFuturo = 0
                lRegPto.GeraInterjornadaEscala = 0
                lRegPto.EnviaEmail = 0
            Else
                ' executando esta rotina, vamos varrer e carregar o objeto que é enviado para o objeto de parâmetros do ponto
                For Each lParamReg In .Parametros

                    ' Each row's Codigo picks one property to receive Valor. Codes 35 and 72, and
                    ' any code outside 1 to 75, match no case and are skipped. If a code repeats,
                    ' the last row wins. Example: a row with Codigo 4 and Valor 10 sets
                    ' AtrasoMaximo to 10.
                    Select Case lParamReg.Codigo

                        Case 1
                            lRegPto.CrachaNumDigitos = lParamReg.Valor

                        Case 2
                            lRegPto.CrachaUsaDV = lParamReg.Valor

                        Case 3
                            lRegPto.DiaFechamPonto = lParamReg.Valor

                        Case 4
                            lRegPto.AtrasoMaximo = lParamReg.Valor

                        Case 5
                            lRegPto.RubricaContFaltas = lParamReg.Valor

                        Case 6
                            lRegPto.GeraPerdaDSR = lParamReg.Valor

                        Case 7
                            lRegPto.FormasPerdaDSR = lParamReg.Valor

                        Case 8
                            lRegPto.CompensaIntervalo = lParamReg.Valor

                        Case 9
                            lRegPto.IntervaloEntreMarcas = lParamReg.Valor

                        Case 10
                            lRegPto.SaídaAntecipadaMáxima = lParamReg.Valor

                        Case 11
                            lRegPto.EntradaAntecipadaMáxima = lParamReg.Valor

                        Case 12
                            lRegPto.SaídaPostergadaMáxima = lParamReg.Valor

                        Case 13
                            lRegPto.DiretorioAtualizacao = lParamReg.Valor

                        Case 14
                            lRegPto.TempoAtualizacao = lParamReg.Valor

                        Case 15
                            lRegPto.UsaServidorAtualizacao = lParamReg.Valor

                        Case 16
                            lRegPto.UsaIdentFolgaEferiado = lParamReg.Valor

                        Case 17
                            lRegPto.UsaIdentIntervaloNusu = lParamReg.Valor

                        Case 18
                            lRegPto.ESCALAHorasNormalExtra = lParamReg.Valor

                        Case 19
                            lRegPto.UsaContadorDiasDSRFolga = lParamReg.Valor

                        Case 20
                            lRegPto.PrazoEdMarcacoes = lParamReg.Valor

                        Case 21
                            lRegPto.TipoAbragOcor = lParamReg.Valor

                        Case 22
                            lRegPto.DescontaInterv = lParamReg.Valor

                        Case 23
                            lRegPto.HorasMinDesc = lParamReg.Valor

                        Case 24
                            lRegPto.HorasAdescontar = lParamReg.Valor

                        Case 25
                            lRegPto.UsaRateio = lParamReg.Valor

                        Case 26
                            lRegPto.PrazoEdMarcacoesFim = lParamReg.Valor

                        Case 27
                            lRegPto.UsaIdentIntervaloNusuFlex = lParamReg.Valor

                        Case 28
                            lRegPto.UsaIdentIntervaloExtrapolado = lParamReg.Valor

                        Case 29
                            lRegPto.GrupodeRubricasEspelhoPto = lParamReg.Valor

                        Case 30
                            lRegPto.Owner = lParamReg.Valor

                        Case 31
                            lRegPto.DiretorioConex = lParamReg.Valor

                        Case 32
                            lRegPto.HoraNotInicio = lParamReg.Valor

                        Case 33
                            lRegPto.HoraNotFim = lParamReg.Valor

                        Case 34
                            lRegPto.UsaHorNotExtendida = lParamReg.Valor

                        Case 36
                            lRegPto.BcoHorasFolha = lParamReg.Valor

                        Case 37
                            lRegPto.BcoHorasSaldoNeg = lParamReg.Valor

                        Case 38
                            lRegPto.BcoHorasSaldoPos = lParamReg.Valor

                        Case 39
                            lRegPto.BcoHorasAtualNeg = lParamReg.Valor

                        Case 40
                            lRegPto.BcoHorasAtualPos = lParamReg.Valor

                        Case 41
                            lRegPto.ExcluiOcor34 = lParamReg.Valor

                        Case 42
                            lRegPto.UsaToleranciaFlexivel = lParamReg.Valor

                        Case 43
                            lRegPto.ToleranciaFlexAtraso = lParamReg.Valor

                        Case 44
                            lRegPto.ToleranciaFlexExtra = lParamReg.Valor

                        Case 45
                            lRegPto.BcoHorasPagoNeg = lParamReg.Valor

                        Case 46
                            lRegPto.BcoHorasPagoPos = lParamReg.Valor

                        Case 47
                            lRegPto.UsaToleranciaDiaria = lParamReg.Valor

                        Case 48
                            lRegPto.ToleranciaDiaria = lParamReg.Valor

                        Case 49
                            lRegPto.JustificativaPadrao = lParamReg.Valor

                        Case 50
                            lRegPto.UsaToleranciaDiariaTotal = lParamReg.Valor

                        Case 51
                            lRegPto.DependeAprovacaoPWEB = lParamReg.Valor

                        Case 52
                            lRegPto.DependeAprovacaoPortal = lParamReg.Valor

                        Case 53
                            lRegPto.HorasCompSaldoNeg = lParamReg.Valor

                        Case 54
                            lRegPto.HorasCompSaldoPos = lParamReg.Valor

                        Case 55
                            lRegPto.HorasCompAtualNeg = lParamReg.Valor

                        Case 56
                            lRegPto.HorasCompAtualPos = lParamReg.Valor

                        Case 57
                            lRegPto.HorasCompPagoNeg = lParamReg.Valor

                        Case 58
                            lRegPto.HorasCompPagoPos = lParamReg.Valor

                        Case 59
                            lRegPto.GeraInterjornada = lParamReg.Valor

                        Case 60
                            lRegPto.IntervaloNotFixo = lParamReg.Valor

                        Case 61
                            lRegPto.JustificativaAutomatica = lParamReg.Valor

                        Case 62
                            lRegPto.ToleranciaMudaFlexFixo = lParamReg.Valor

                        Case 63
                            lRegPto.TipoInterPreAssinalado = lParamReg.Valor

                        Case 64
                            lRegPto.SeparaIntervaloNusu = lParamReg.Valor

                        Case 65
                            lRegPto.UsaLimiteCHDiaria = lParamReg.Valor

                        Case 66
                            lRegPto.HorasLimiteCHDiaria = lParamReg.Valor

                        Case 67
                            lRegPto.FaltasDetalhadasMov = lParamReg.Valor

                        Case 68
                            lRegPto.GeraAdicNotEstFlex = lParamReg.Valor

                        Case 69
                            lRegPto.GrupoRubricaBH = lParamReg.Valor

                        Case 70
                            lRegPto.UsaQuadroBHComp = lParamReg.Valor

                        ' Code 71 sets only UsaGpsPWEB; UsaRateio comes from code 25.
                        Case 71
                            lRegPto.UsaGpsPWEB = lParamReg.Valor

                        Case 73
                            lRegPto.PermiteProcFuturo = lParamReg.Valor

                        Case 74
                            lRegPto.GeraInterjornadaEscala = lParamReg.Valor

                        Case 75
                            lRegPto.EnviaEmail = lParamReg.Valor


                    End Select


                Next

            End If

        End With

        ' Both branches reach this line, so without an error the caller always receives a record.
        CR_f77GetParamPonto = lRegPto

L0:
        lParam = Nothing

        Exit Function

L1:
        ' Errors show a message titled Busca Parâmetros do Ponto and then continue at L0, which
        ' releases lParam.
        CR_s77ExibeMsg(Err, "Busca Parâmetros do Ponto")

        Resume L0
        Resume

    End Function

    '************************************************************************************
    '* Função: Retorna os dados do arquivo de parametros de um determinado Sind.        *
    '************************************************************************************
    '* Parâmetros: pCodSind => Codigo Sindicato                                         *
    '************************************************************************************
    Public Function CR_f77GetParamPontoSind(ByVal pCodSind As String) As Object

        ' Overlays the parameter rows stored for pCodSind onto the shared oRegParam instead of
        ' building a new record. Only codes 4, 8, 9, 10, 11, 12, 22, 23, 24, 32 and 33 are copied,
        ' each replacing the value loaded earlier, and all other properties are left alone. Call
        ' it after oRegParam has been set, for example from CR_f77GetParamPonto; the effect is
        ' seen through oRegParam.
        On Error GoTo L1

        Dim lParam As New o77CadParametro

        Dim lParamReg As o77Parametro

        With lParam
            .BDClasse = HSIS.BDClasse
            SetaConexao(.BDConexao)
            .CarregaSind(pCodSind)

            ' With no rows for this code, oRegParam is left exactly as it was.
            If .Parametros.Count > 0 Then
                ' executando esta rotina, vamos varrer e carregar o objeto que é enviado para o objeto de parâmetros do ponto
                For Each lParamReg In .Parametros

                    Select Case lParamReg.Codigo

                        Case 4
                            oRegParam.AtrasoMaximo = lParamReg.Valor

                        Case 8
                            oRegParam.CompensaIntervalo = lParamReg.Valor

                        Case 9
                            oRegParam.IntervaloEntreMarcas = lParamReg.Valor

                        Case 10
                            oRegParam.SaídaAntecipadaMáxima = lParamReg.Valor

                        Case 11
                            oRegParam.EntradaAntecipadaMáxima = lParamReg.Valor

                        Case 12
                            oRegParam.SaídaPostergadaMáxima = lParamReg.Valor

                        Case 22
                            oRegParam.DescontaInterv = lParamReg.Valor

                        Case 23
                            oRegParam.HorasMinDesc = lParamReg.Valor

                        Case 24
                            oRegParam.HorasAdescontar = lParamReg.Valor

                        Case 32
                            oRegParam.HoraNotInicio = lParamReg.Valor

                        Case 33
                            oRegParam.HoraNotFim = lParamReg.Valor

                    End Select

                Next

            End If

        End With

L0:
        lParam = Nothing

        Exit Function

L1:
        ' On any error, including oRegParam holding no object, a message titled Busca Parâmetros
        ' do Ponto (Sindicato) is shown and oRegParam keeps only the changes made before the
        ' failure.
        CR_s77ExibeMsg(Err, "Busca Parâmetros do Ponto (Sindicato)")

        Resume L0
        Resume

    End Function

    '************************************************************************************
    '* Função: Formata a data por extenso (dd MMM yyyy ou dd/mm/yyyy)                   *
    '************************************************************************************
    '* Parâmetros: pData -> Data a formatar (10/03/99 ou 10MAR1999) (dia e mês          *
    '*                      poderão constar com apenas um digito, que ele acerta.       *
    '*                      O ano, para facilitar, aceita até 99 e não 9999)            *
    '************************************************************************************
    Public Function CR_f77FormataData(ByVal pData As String) As String

        ' Turns eight typed characters into dd/mm/yyyy text: two for the day, two for the month
        ' and the rest for the year. Input is trimmed, fewer than eight characters come back
        ' unchanged, and longer input is cut to eight before splitting, so the year has at most
        ' four characters. A non-numeric day, month or year returns the trimmed input as typed,
        ' because the result was set before truncation. When oLib.CR_fIsDate rejects the built
        ' text, the truncated eight characters are returned instead.
        Dim lDia As String
        Dim lMes As String
        Dim lAno As String

        Dim lStr As String

        CR_f77FormataData = ""

        lStr = Trim(pData)
        lDia = ""
        lMes = ""
        lAno = ""
        CR_f77FormataData = lStr

        If VB6Methods.Len6(lStr) < 8 Or lStr = "" Then Exit Function

        If VB6Methods.Len6(lStr) > 8 Then
            lStr = Left(lStr, 8)
        End If

        lDia = VB6Methods.Format6(Left(lStr, 2), "0#", 0, 0)
        If VB6Methods.IsNumeric6(lDia) = False Then ' Nao é numero
            ' Nao esta preenchido corretamente. Retornar o que retornou.
            Exit Function
        End If

        lMes = VB6Methods.Format6(Mid(lStr, 3, 2), "0#", 0, 0)
        If VB6Methods.IsNumeric6(lMes) = False Then ' Nao é numero
            ' Nao esta preenchido corretamente. Retornar o que retornou.
            Exit Function
        End If

        lAno = Mid(lStr, 5)
        If VB6Methods.IsNumeric6(lAno) = False Then ' Nao é numero
            ' Nao esta preenchido corretamente. Retornar o que retornou.
            Exit Function
        End If

        ' The parts are joined as day/month/year before the validity check. A well-formed but
        ' impossible value, such as day 31 with month 02, therefore falls back to the plain
        ' characters.
        CR_f77FormataData = lDia & "/" & lMes & "/" & lAno

        If oLib.CR_fIsDate(CR_f77FormataData) = False Then
            CR_f77FormataData = lStr
        End If

        ' Estes itens estão como "String", pois a formatação é referente
        ' a um 'imput', ou seja, assim que entrar no controle, já acerta os
        ' caracteres digitados.

    End Function

    '************************************************************************************
    '* Função: Desformata a data por extenso (10/03/1999 ou 10031999)                   *
    '************************************************************************************
    '* Parâmetros: pData -> Data a formatar (10/03/99 ou 10MAR1999) (dia e mês          *
    '*                      poderão constar com apenas um digito, que ele acerta.       *
    '*                      O ano, para facilitar, aceita até 99 e não 9999)            *
    '************************************************************************************
    Public Function CR_f77DesformataData(ByVal pData As String) As String

        ' Takes dd/mm/yyyy text and returns its characters with the slashes removed. Input must be
        ' at least ten characters long with slashes at positions 3 and 6, otherwise the trimmed
        ' input is returned unchanged. Anything beyond ten characters is dropped, so trailing text
        ' after the year is ignored.
        Dim lDia As String
        Dim lMes As String
        Dim lAno As String

        Dim lStr As String

        CR_f77DesformataData = ""

        lStr = Trim(pData)
        lDia = ""
        lMes = ""
        lAno = ""
        CR_f77DesformataData = lStr

        If VB6Methods.Len6(lStr) < 10 Or lStr = "" Then
            Exit Function
        End If

        If Mid(lStr, 3, 1) <> "/" Or Mid(lStr, 6, 1) <> "/" Then
            Exit Function
        End If

        If VB6Methods.Len6(lStr) > 10 Then
            lStr = Left(lStr, 10)
        End If

        If oLib.CR_fIsDate(lStr) = False Then
            CR_f77DesformataData = lStr
        End If

        ' Parts are taken by fixed position: day from 1 to 2, month from 4 to 5, year from 7. An
        ' unpadded day or month moves the slashes and fails the position test above, so it is
        ' never reached here.
        lDia = VB6Methods.Format6(Left(lStr, 2), "0#", 0, 0)
        If VB6Methods.IsNumeric6(lDia) = False Then ' Nao é numero
            ' Nao esta preenchido corretamente. Retornar o que retornou.
            Exit Function
        End If

        lMes = VB6Methods.Format6(Mid(lStr, 4, 2), "0#", 0, 0)
        If VB6Methods.IsNumeric6(lMes) = False Then ' Nao é numero
            ' Nao esta preenchido corretamente. Retornar o que retornou.
            Exit Function
        End If

        lAno = Mid(lStr, 7)
        If VB6Methods.IsNumeric6(lAno) = False Then ' Nao é numero
            ' Nao esta preenchido corretamente. Retornar o que retornou.
            Exit Function
        End If

        CR_f77DesformataData = lDia & lMes & lAno

        ' Estes itens estão como "String", pois a formatação é referente
        ' a um 'imput', ou seja, assim que entrar no controle, já acerta os
        ' caracteres digitados.

    End Function


    ''' <summary>
    ''' When the text is longer than 11 characters and starts with 0, the first character is dropped
    ''' and the next 11 are kept. Example: 012345678901 becomes 12345678901, and a 13-character
    ''' value loses both its leading zero and its last character. Shorter text, or longer text not
    ''' starting with 0, is returned unchanged.
    ''' </summary>
    Public Function CR_f77TrataPIS(ByVal pPIS As String) As String

        If VB6Methods.Len6(pPIS) > 11 And Left(pPIS, 1) = "0" Then
            CR_f77TrataPIS = Mid(pPIS, 2, 11)
        Else
            CR_f77TrataPIS = pPIS
        End If
    End Function

    '************************************************************************************
    '* Função: Desformata a hora (19:43 ou 1943)                                        *
    '************************************************************************************
    '* Parâmetros: pHora -> Hora a formatar (09:03 ou 0903)                             *
    '************************************************************************************
    Public Function CR_f77DesformataHora(ByVal pHora As String) As String
        ' Returns four digits, hhmm, from hh:mm input. The length checks use pHora as received,
        ' while lStr is its trimmed copy. Five characters are used as they are, and longer text is
        ' cut to five, so 07:15:30 becomes 07:15 and then 0715. Four characters without a colon at
        ' position 3 get one inserted, so 1230 becomes 12:30 and returns as 1230. Hour and minute
        ' are the first and last two characters, each padded with 0#.
        Dim lStr As String
        Dim lHora As String
        Dim lMinu As String

        lStr = Trim(pHora)
        lHora = ""
        lMinu = ""

        If VB6Methods.Len6(pHora) < 5 Then
            ' Short text with a colon at position 3, such as 12:3, leaves at once without setting
            ' a result, so the function returns Nothing rather than digits.
            If Mid(pHora, 3, 1) = ":" Then
                Exit Function
            Else
                lStr = Left(pHora, 2) & ":" & Right(pHora, 2)
            End If
        ElseIf VB6Methods.Len6(pHora) > 5 Then
            lStr = Left(pHora, 5)
        End If

        lHora = Left(lStr, 2)
        lMinu = Right(lStr, 2)

        lStr = (VB6Methods.Format6(lHora, "0#", 0, 0)) & (VB6Methods.Format6(lMinu, "0#", 0, 0))

        ' Estes itens estão como "String", pois a formatação é referente
        ' a um 'imput', ou seja, assim que entrar no controle, já acerta os
        ' caracteres digitados.

        CR_f77DesformataHora = lStr

    End Function


#End Region

#Region " Folha "

    '************************************************************************************
    '* Função: Mostra o separador, e carrega o grid de folhas.                          *
    '************************************************************************************
    '* Parâmetros: pObj -> Nome do Objeto                                               *
    '************************************************************************************
    Public Sub sMontaGridFolha(ByRef pObj As Object)

        ' Lays out a late-bound grid with seven columns and header row 0. The row count is the
        ' control's height divided by 255, so a height of 2550 gives 10 rows. Column positions
        ' must match sCarregaVetorFolha: 0 company, 1 folha code, 3 the selection mark, 4 and 5
        ' the validity dates, 6 the characteristic.
        pObj.Rows = pObj.Height / 255
        pObj.Cols = 7
        pObj.ColWidth(0) = 750
        pObj.ColWidth(1) = 750
        pObj.ColWidth(2) = 4500
        pObj.ColWidth(3) = 300
        pObj.ColWidth(4) = 1245
        pObj.ColWidth(5) = 1245
        pObj.ColWidth(6) = 770
        pObj.FixedAlignment(0) = 4
        pObj.FixedAlignment(1) = 4
        pObj.FixedAlignment(2) = 2
        pObj.FixedAlignment(3) = 2
        pObj.FixedAlignment(4) = 4
        pObj.FixedAlignment(5) = 4
        pObj.FixedAlignment(6) = 4
        ' Each header title is written by moving Row and Col to its cell and setting Text. The
        ' current cell is left at row 0, column 6 afterwards.
        pObj.Row = 0
        pObj.Col = 0
        pObj.Text = "Empresa"
        pObj.Col = 1
        pObj.Text = "Folha"
        pObj.Col = 2
        pObj.Text = "Denominação"
        pObj.Col = 3
        pObj.Text = "?"
        pObj.Col = 4
        pObj.Text = "Inic. Vig."
        pObj.Col = 5
        pObj.Text = "Fim Vig."
        pObj.Col = 6
        pObj.Text = "Carac."

    End Sub

    '************************************************************************************
    '* Função: Carrega Vetor com as folhas selecionadas.                                *
    '************************************************************************************
    '* Parâmetros: pFrm -> Form onde está o grid de Linhas, Col 3 = Flag de Seleção     *
    '************************************************************************************
    ' pFrm is late bound (Object): its grid grCot and picture picOk are members of the caller's form, not of VB6Form.
    Public Sub sCarregaVetorFolha(ByRef pFrm As Object)


        On Error GoTo L1

        Dim lItensGrid As Short
        Dim lItensVetor As Short

        lItensVetor = 0

        ' Resets vFolha to a single empty element 0. Selected rows are appended from index 1, so
        ' the upper bound is the count of selected rows, and a grid with no ticks leaves it at 0.
        ReDim vFolha(lItensVetor)

        ' Row 0 is the header, so scanning starts at row 1. A row counts as selected when the
        ' picture in column 3 is the same as the picture of picOk.
        For lItensGrid = 1 To pFrm.grCot.Rows - 1

            pFrm.grCot.Row = lItensGrid
            pFrm.grCot.Col = 3

            If pFrm.grCot.CellPicture = pFrm.picOk.Picture Then

                lItensVetor = lItensVetor + 1

                ' ReDim Preserve grows the array by one for each selected row and keeps earlier
                ' entries. Example: ticks on rows 2 and 5 give vFolha(1) from row 2 and vFolha(2)
                ' from row 5.
                ReDim Preserve vFolha(lItensVetor)

                ' Each read of pFrm.grCot that follows a Col assignment takes its value from that
                ' column, so every Col setting must stay directly before its read.
                pFrm.grCot.Col = 0
                vFolha(lItensVetor).CodEmpresa = pFrm.grCot

                pFrm.grCot.Col = 1
                ' Dots are removed from the folha code, so a displayed 1.2 is stored as 12.
                vFolha(lItensVetor).TipoFolhaSecund = Replace(pFrm.grCot, ".", "")

                pFrm.grCot.Col = 4
                vFolha(lItensVetor).DtInicVigencia = pFrm.grCot

                pFrm.grCot.Col = 5
                vFolha(lItensVetor).DtFimVigencia = pFrm.grCot

                pFrm.grCot.Col = 6
                ' TipoFolha is computed from P_EmpTpFolha and the trimmed code before CaracFolha,
                ' because CR_fCaracFolhaNum receives it. Column 6 is selected first so that this
                ' second call reads the characteristic column.
                vFolha(lItensVetor).TipoFolha = oModObj.CR_fGetTipoFolha(P_EmpTpFolha, Trim(vFolha(lItensVetor).TipoFolhaSecund))

                vFolha(lItensVetor).CaracFolha = CR_fCaracFolhaNum(pFrm.grCot, vFolha(lItensVetor).TipoFolha)

            End If

        Next

L0:

        Exit Sub

L1:

        ' oErr.CR_TrataErros decides what happens next. An answer of 5 resumes at the next
        ' statement and keeps the loop going. Any other answer exits, leaving vFolha with the rows
        ' copied so far.
        Select Case oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "Sub: sCarregaVetorFolha")

            Case 5

                Resume Next

        End Select

        Resume L0
    End Sub
#End Region

#Region " Tabela Ocorrência "

    '************************************************************************************
    '* Função: Cria tabela detalhe com os dados referente ao tipo de Linha de Crédito  *
    '************************************************************************************
    '* Parâmetros: nenhum                                                               *
    '************************************************************************************
    Public Sub sGeraTabDetalhe(Optional ByRef NroEst As Integer = 0)

        ' Rebuilds one workstation's rows in CPA_OCORRENCIA_TMP so that each enabled occurrence
        ' code has a row per person type and per sindicato; when TipoAbragOcor is 2, the depara
        ' value of CPA_LOTACAO takes the place of the sindicato code. It first inserts copies of
        ' the base rows (Sindicato XXX, TpPessoa XX, Habilitado 0). It then runs UPDATE passes
        ' from the broader overrides to the most specific, so later passes win. It reads
        ' oRegParam, which must be loaded first.
        On Error GoTo L1

        Dim RsOcorr As ADODB.Recordset
        Dim RsTipoPessoa As ADODB.Recordset
        Dim bdSind As ADODB.Recordset
        Dim STR_Sql As String = ""
        Dim STR_SQLBlock As String = ""
        Dim STR_SQLBloco As String = ""

        Dim NroEstacao As Integer

        ' A positive NroEst targets that workstation; zero or a negative value falls back to
        ' HSIS.NroEstacao.
        If NroEst > 0 Then
            NroEstacao = NroEst
        Else
            NroEstacao = HSIS.NroEstacao
        End If


        ' Deleting the station's old rows first keeps the insert below from duplicating rows left
        ' by an earlier run.
        STR_Sql = "Delete from CPA_OCORRENCIA_TMP where NroEstacao = " & NroEstacao

        'Se o parametro estiver indicado pois nao há contador de minutos - vejo somente as opcoes
        'Po sindicato para nao haver duplicidade
        'Inicializa campos opcionais = Nao
        HSIS.BDConexao.Execute(STR_Sql, , -1)

        If oRegParam.TipoAbragOcor = 2 Then

            ' The insert cross-joins every enabled base occurrence with every TIPO_PESSOA row and
            ' every CPA_LOTACAO row. Example: 10 base codes, 3 person types and 4 lotações give
            ' 120 rows.
            STR_Sql = "Insert into CPA_OCORRENCIA_TMP (NroEstacao,Codigo,Sindicato,TpPessoa,Descricao,Duracao,Opcional,CodRubrica,CausaExcecao) "
            STR_Sql = STR_Sql & " select " & NroEstacao & ", Codigo, depara, tppCodTipoPessoa, Descricao, Duracao, Opcional, CodRubrica, CausaExcecao "
            STR_Sql = STR_Sql & " from CPA_OCORRENCIA, TIPO_PESSOA, CPA_LOTACAO where SINDICATO = 'XXX' and TpPessoa = 'XX'"
            STR_Sql = STR_Sql & " and Habilitado = 0"

        Else

            ' Same cross join, using the SINDICATO table: one row for each base code, person type
            ' and sinCodSindicato.
            STR_Sql = "Insert into CPA_OCORRENCIA_TMP (NroEstacao,Codigo,Sindicato,TpPessoa,Descricao,Duracao,Opcional,CodRubrica,CausaExcecao) "
            STR_Sql = STR_Sql & " select " & NroEstacao & ", Codigo, sinCodSindicato, tppCodTipoPessoa, Descricao, Duracao, Opcional, CodRubrica, CausaExcecao "
            STR_Sql = STR_Sql & " from CPA_OCORRENCIA, TIPO_PESSOA, SINDICATO where SINDICATO = 'XXX' and TpPessoa = 'XX'"
            STR_Sql = STR_Sql & " and Habilitado = 0"

        End If

        HSIS.BDConexao.Execute(STR_Sql, , -1)


        'Abre tabela Ocorrencia

        STR_Sql = "Select * from CPA_OCORRENCIA "

        'Busca só as ocorrencias padrao
        If oRegParam.TipoAbragOcor = 0 Then
            ' TipoAbragOcor 0 or 2 selects overrides tied to a sindicato but not to a person type,
            ' and the first branch below spreads them over every person type. Any other value
            ' selects overrides tied to a person type but not to a sindicato, and they are spread
            ' over every sindicato.
            STR_Sql = STR_Sql & " where SINDICATO <> 'XXX' and TpPessoa = 'XX'"
        ElseIf oRegParam.TipoAbragOcor = 2 Then
            STR_Sql = STR_Sql & " where SINDICATO <> 'XXX' and TpPessoa = 'XX'"
        Else
            STR_Sql = STR_Sql & " where SINDICATO = 'XXX' and TpPessoa <> 'XX'"
        End If

        'Só pego as nao habilitadas.
        STR_Sql = STR_Sql & " and Habilitado = 0"

        RsOcorr = HSIS.BDConexao.Execute(STR_Sql)

        Do While Not RsOcorr.EOF

            'Monta Bloco SQL Detalhe
            If oRegParam.TipoAbragOcor = 0 Or oRegParam.TipoAbragOcor = 2 Then

                'Busca Tipo de Pessoa
                STR_Sql = "Select * from TIPO_PESSOA"
                ' TIPO_PESSOA is read again for each override row. One UPDATE is issued per person
                ' type, matching the station, the code and the override's sindicato.
                RsTipoPessoa = HSIS.BDConexao.Execute(STR_Sql)

                'Faz update Somente quando possuir Descricao
                Do While Not RsTipoPessoa.EOF

                    'Pego descrição do Tipo de Pessoa
                    STR_Sql = "Update CPA_OCORRENCIA_TMP set Descricao = '" & Replace("" & RsOcorr.Fields("Descricao").Value, "'", "''") & "',"
                    STR_Sql = STR_Sql & " Duracao = " & RsOcorr.Fields("Duracao").Value & ","
                    STR_Sql = STR_Sql & " Opcional = " & RsOcorr.Fields("Opcional").Value & ","
                    STR_Sql = STR_Sql & " CodRubrica = " & RsOcorr.Fields("CodRubrica").Value & ","
                    STR_Sql = STR_Sql & " CausaExcecao = " & RsOcorr.Fields("CausaExcecao").Value
                    STR_Sql = STR_Sql & " where NroEstacao = " & NroEstacao
                    STR_Sql = STR_Sql & " And Codigo = " & RsOcorr.Fields("Codigo").Value
                    STR_Sql = STR_Sql & " and SINDICATO = '" & Replace("" & RsOcorr.Fields("Sindicato").Value, "'", "''") & "'"
                    STR_Sql = STR_Sql & " and TpPessoa = '" & Replace("" & RsTipoPessoa.Fields("tppCodTipoPessoa").Value, "'", "''") & "'"
                    ' With BDClasse 1 or 2, statements are collected into a semicolon-separated
                    ' batch instead of being executed one at a time; with any other class, each
                    ' UPDATE runs immediately.
                    If HSIS.BDClasse = 1 Or HSIS.BDClasse = 2 Then
                        STR_SQLBloco = STR_SQLBloco & STR_Sql & ";"
                    Else
                        HSIS.BDConexao.Execute(STR_Sql, , -1)
                    End If

                    RsTipoPessoa.MoveNext()

                    'SQL Block pode ir até 32Kb
                    If VB6Methods.Len6(STR_SQLBloco) > 14000 Then
                        STR_SQLBlock = ""
                        ' Once the batch passes 14000 characters it is sent and the buffer is
                        ' cleared. Class 1 wraps it in BEGIN and END; as one block, while class 2
                        ' sends the joined statements as they are.
                        If HSIS.BDClasse = 1 Then
                            STR_SQLBlock = "BEGIN " & STR_SQLBloco & " END;"
                        Else
                            STR_SQLBlock = STR_SQLBloco
                        End If
                        HSIS.BDConexao.Execute(STR_SQLBlock, , -1)
                        STR_SQLBloco = ""
                    End If

                Loop

            Else

                'Busca Sindicato
                STR_Sql = "Select * from sindicato"
                ' In this branch the override carries its own TpPessoa. One UPDATE per sindicato
                ' row applies it to that person type under every sindicato.
                bdSind = HSIS.BDConexao.Execute(STR_Sql)

                Do While Not bdSind.EOF

                    'INTERBASE não aceita comando monstro
                    STR_Sql = "Update CPA_OCORRENCIA_TMP set Descricao = '" & Replace("" & RsOcorr.Fields("Descricao").Value, "'", "''") & "',"
                    STR_Sql = STR_Sql & " Duracao = " & RsOcorr.Fields("Duracao").Value & ","
                    STR_Sql = STR_Sql & " Opcional = " & RsOcorr.Fields("Opcional").Value & ","
                    STR_Sql = STR_Sql & " CodRubrica = " & RsOcorr.Fields("CodRubrica").Value & ","
                    STR_Sql = STR_Sql & " CausaExcecao = " & RsOcorr.Fields("CausaExcecao").Value

                    STR_Sql = STR_Sql & " where NroEstacao = " & NroEstacao
                    STR_Sql = STR_Sql & " And Codigo = " & RsOcorr.Fields("Codigo").Value
                    STR_Sql = STR_Sql & " and SINDICATO = '" & Replace("" & bdSind.Fields("sinCodSindicato").Value, "'", "''") & "'"
                    STR_Sql = STR_Sql & " and TpPessoa = '" & Replace("" & RsOcorr.Fields("TpPessoa").Value, "'", "''") & "'"
                    If HSIS.BDClasse = 1 Or HSIS.BDClasse = 2 Then
                        STR_SQLBloco = STR_SQLBloco & STR_Sql & ";"
                    Else
                        HSIS.BDConexao.Execute(STR_Sql, , -1)
                    End If

                    bdSind.MoveNext()

                    'SQL Block pode ir até 32Kb
                    If VB6Methods.Len6(STR_SQLBloco) > 14000 Then
                        STR_SQLBlock = ""
                        If HSIS.BDClasse = 1 Then
                            STR_SQLBlock = "BEGIN " & STR_SQLBloco & " END;"
                        Else
                            STR_SQLBlock = STR_SQLBloco
                        End If
                        HSIS.BDConexao.Execute(STR_SQLBlock, , -1)
                        STR_SQLBloco = ""
                    End If
                Loop

            End If

            RsOcorr.MoveNext()

        Loop

        ' Sends what is left of the batch after the first pass, so these updates land before the
        ' specific overrides that follow.
        If VB6Methods.Len6(STR_SQLBloco) > 0 Then
            STR_SQLBlock = ""
            If HSIS.BDClasse = 1 Then
                STR_SQLBlock = "BEGIN " & STR_SQLBloco & " END;"
            Else
                STR_SQLBlock = STR_SQLBloco
            End If

            HSIS.BDConexao.Execute(STR_SQLBlock, , -1)
            STR_SQLBloco = ""
        End If


        'Busca somente as ocorrencias de sindicato
        STR_Sql = "Select * from CPA_OCORRENCIA where SINDICATO <> 'XXX' and TpPessoa <> 'XX'"

        'Só pego as nao habilitadas.
        STR_Sql = STR_Sql & " and Habilitado = 0"

        ' The last pass takes overrides with both a specific sindicato and a specific person type.
        ' Running after the broader passes lets them overwrite any value set above for the same
        ' station row.
        RsOcorr = HSIS.BDConexao.Execute(STR_Sql)

        Do While Not RsOcorr.EOF

            'INTERBASE não aceita comando monstro
            STR_Sql = "Update CPA_OCORRENCIA_TMP set Descricao = '" & Replace("" & RsOcorr.Fields("Descricao").Value, "'", "''") & "',"
            STR_Sql = STR_Sql & " Duracao = " & RsOcorr.Fields("Duracao").Value & ","
            STR_Sql = STR_Sql & " Opcional = " & RsOcorr.Fields("Opcional").Value & ","
            STR_Sql = STR_Sql & " CodRubrica = " & RsOcorr.Fields("CodRubrica").Value & ","
            STR_Sql = STR_Sql & " CausaExcecao = " & RsOcorr.Fields("CausaExcecao").Value

            STR_Sql = STR_Sql & " where NroEstacao = " & NroEstacao
            STR_Sql = STR_Sql & " And Codigo = " & RsOcorr.Fields("Codigo").Value
            STR_Sql = STR_Sql & " and SINDICATO = '" & Replace("" & RsOcorr.Fields("Sindicato").Value, "'", "''") & "'"
            STR_Sql = STR_Sql & " and TpPessoa = '" & Replace("" & RsOcorr.Fields("TpPessoa").Value, "'", "''") & "'"
            If HSIS.BDClasse = 1 Or HSIS.BDClasse = 2 Then
                STR_SQLBloco = STR_SQLBloco & STR_Sql & ";"
            Else
                HSIS.BDConexao.Execute(STR_Sql, , -1)
            End If

            RsOcorr.MoveNext()

            'SQL Block pode ir até 32Kb
            If VB6Methods.Len6(STR_SQLBloco) > 14000 Then
                STR_SQLBlock = ""
                If HSIS.BDClasse = 1 Then
                    STR_SQLBlock = "BEGIN " & STR_SQLBloco & " END;"
                Else
                    STR_SQLBlock = STR_SQLBloco
                End If
                HSIS.BDConexao.Execute(STR_SQLBlock, , -1)
                STR_SQLBloco = ""
            End If

        Loop

        ' Final send of whatever remains from the last pass.
        If VB6Methods.Len6(STR_SQLBloco) > 0 Then

            STR_SQLBlock = ""
            If HSIS.BDClasse = 1 Then
                STR_SQLBlock = "BEGIN " & STR_SQLBloco & " END;"
            Else
                STR_SQLBlock = STR_SQLBloco
            End If

            HSIS.BDConexao.Execute(STR_SQLBlock, , -1)
            STR_SQLBloco = ""
        End If

        RsOcorr = Nothing
        bdSind = Nothing
        RsTipoPessoa = Nothing

L0:
        Exit Sub

L1:
        ' Any error exits without a message and without undoing statements already executed, so
        ' the temporary table can be left partly updated.
        Resume L0

    End Sub
#End Region

    '************************************************************************************
    '* Função: Retorna se a competencia está apta para uso                             *
    '************************************************************************************
    '* Parâmetros: Compet - Compet a ser verificada                                    *
    '*             pViaProcessa - Não testa 33 se for via Menu principal               *
    '************************************************************************************
    Public Function fVerificaCompetencia(ByRef Compet As Integer, Optional ByRef pViaProcessa As Short = 0) As Boolean
        ' Looks up competência Compet for HSIS.CodEmpresa and reads only the first matching row.
        ' From the menu (pViaProcessa 0), it needs an existing row whose sit is not 0. From
        ' processing (any other value), only an existing row with sit 0 blocks it, and a missing
        ' row passes. Example: a competência with no row returns False from the menu and True from
        ' processing.
        Dim lRs As ADODB.Recordset
        Dim lSQL As String
        Dim lIntegra As Boolean

        lSQL = "Select * from cpa_competencia where codempresa ='" & Replace(HSIS.CodEmpresa, "'", "''") & "'"

        lIntegra = True

        lSQL = lSQL & " and competencia = " & Compet

        lRs = HSIS.BDConexao.Execute(lSQL)

        If pViaProcessa = 0 Then
            If Not lRs.EOF Then
                If lRs.Fields("sit").Value = 0 Then
                    lIntegra = False
                End If
            Else
                lIntegra = False
            End If
        Else
            If Not lRs.EOF Then  'Grava Msg de Alerta
                If lRs.Fields("sit").Value = 0 Then 'OU Cancela Processo
                    lIntegra = False
                End If
            End If
        End If

        fVerificaCompetencia = lIntegra

    End Function

    '************************************************************************************
    '* Função: Retorna a competencia ativa no ponto                        *
    '************************************************************************************
    Public Function fBuscaCompAtiva() As Integer

        ' Returns the Competencia of the first row with sit 1 for HSIS.CodEmpresa, so if several
        ' rows have sit 1, the database's first one wins. Without such a row it falls back to
        ' today's year and month as a six-digit yyyymm number built with Format6.
        Dim lRs As ADODB.Recordset
        Dim lSQL As String

        fBuscaCompAtiva = 0

        lSQL = "Select * from cpa_competencia where codempresa ='" & Replace(HSIS.CodEmpresa, "'", "''") & "' and sit = 1"
        lRs = HSIS.BDConexao.Execute(lSQL)

        If Not lRs.EOF Then
            fBuscaCompAtiva = lRs.Fields("Competencia").Value
        Else
            fBuscaCompAtiva = VB6Methods.Format6(Today, "YYYYMM", 0, 0)
        End If

    End Function

    '************************************************************************************
    '* Função: Retorna se varre parametros primarios procurando diferenças              *
    '************************************************************************************
    '* Parâmetros: Nenhum                                                               *
    '************************************************************************************
    Public Function fVerificaParametros() As Boolean
        ' Reports whether parameter codes 3 or 21 hold different values across the rows of
        ' cpa_parametro, which are read without a company filter. Each Valor is compared with the
        ' previous row's, and the start value 99 means the first row is only remembered. A
        ' difference in code 3 returns True at once. Example: code 3 values 1, 1 and 2 return True
        ' at the third row.
        Dim lRs As ADODB.Recordset
        Dim lSQL As String
        Dim iValorAnt As Short

        lSQL = "select * from cpa_parametro where codigo=3"
        lRs = HSIS.BDConexao.Execute(lSQL)
        iValorAnt = 99

        ' busca o campo relativo ao tipo de derrubada de horas
        fVerificaParametros = False
        Do Until lRs.EOF
            If iValorAnt <> 99 Then
                If iValorAnt <> Val("" & lRs.Fields("Valor").Value) Then
                    fVerificaParametros = True
                    Exit Function
                End If
            End If

            iValorAnt = lRs.Fields("Valor").Value
            lRs.MoveNext()
        Loop

        'Busca cod do Codigo Cracha
        lSQL = "select * from cpa_parametro where codigo=21"
        lRs = HSIS.BDConexao.Execute(lSQL)
        iValorAnt = 99

        ' busca o campo relativo ao uso do cod/dig de verificação do cracha
        fVerificaParametros = False
        ' Same scan for code 21, but a difference here does not exit. Nothing later sets the
        ' result back, so a single difference is enough for True.
        Do Until lRs.EOF
            If iValorAnt <> 99 Then
                If iValorAnt <> Val("" & lRs.Fields("Valor").Value) Then
                    fVerificaParametros = True
                End If
            End If
            iValorAnt = lRs.Fields("Valor").Value
            lRs.MoveNext()
        Loop

    End Function


    '************************************************************************************
    '* Função: Varre Historico de Afastamento verificando se no periodo vai ter         *
    '*         afastamento.                                                             *
    '************************************************************************************
    '* Parâmetros: CodPessoa -> Codigo da Pessoa                                        *
    ' Dado 1
    '* Dado 2
    '************************************************************************************
    Public Function CR_fSePessTemAfast_Ponto(ByVal pCodPessoa As Integer, _
                                pDataI As Object, _
                                pDataF As Object, _
                                ByRef pHoras_1 As Object, _
                                ByRef pMin_1 As Object, _
                                ByRef Menor50_1 As Boolean, _
                                ByRef CodAfast_1 As Short, _
                                ByRef pHoras_2 As Object, _
                                ByRef pMin_2 As Object, _
                                ByRef Menor50_2 As Boolean, _
                                ByRef CodAfast_2 As Short) As Short

        ' Finds up to two absence records of pCodPessoa that overlap pDataI to pDataF and returns
        ' them through the ByRef arguments. The return value is 1 when at least one exists, 0 when
        ' none exists and -1 on error. Hours, minutes and CodAfast_2 are reset first, but
        ' CodAfast_1 and both Menor50 flags keep the caller's values when no record is found.
        Dim lSqlBD As String
        Dim lRet As Short
        Dim lRsBD As ADODB.Recordset
        Dim lClsOcor As New o77CadOcorrenciaNew

        On Error GoTo L1

        lRet = 0

        pHoras_1 = 0
        pHoras_2 = 0
        pMin_1 = 0
        pMin_2 = 0
        CodAfast_2 = 0

        lSqlBD = "SELECT * FROM HIST_AFASTAMENTO WHERE"
        lSqlBD = lSqlBD & " hafCodPessoa=" & pCodPessoa

        ' Overlap test: the absence starts on or before pDataF and either returns on or after
        ' pDataI or has no return date. Ordering by start date makes the first two rows the
        ' earliest overlapping absences; any further ones are ignored.
        lSqlBD = lSqlBD & " AND hafDataInicioAfast <= " & oLib.CR_FormatData(pDataF, HSIS.BDClasse)
        lSqlBD = lSqlBD & " AND (hafDataRetorno >=" & oLib.CR_FormatData(pDataI, HSIS.BDClasse)
        lSqlBD = lSqlBD & " OR hafDataRetorno is Null)"

        lSqlBD = lSqlBD & " ORDER BY hafDataInicioAfast ASC"

        lRsBD = HSIS.BDConexao.Execute(lSqlBD)

        If Not lRsBD.EOF Then

            lRet = 1
            ' Val(0 & field) turns a blank or null field into 0, and turns a value of 12 into Val
            ' of 012, which is 12.
            pHoras_1 = Val(0 & lRsBD.Fields("HAFHORASAFAST").Value)
            pMin_1 = Val(0 & lRsBD.Fields("HAFMINUTOSAFAST").Value)

            If Val(0 & lRsBD.Fields("hafTipoAfastamento").Value) < 50 Then
                ' Primeiro Afastamento
                Menor50_1 = True

                CodAfast_1 = Val(0 & lRsBD.Fields("hafTipoAfastamento").Value)

                ' Types below 50 are translated by a fixed table. 1 to 4 add 602 (3 becomes 605),
                ' 14 to 22 add 596 (14 becomes 610), 24 to 38 add 595 (30 becomes 625) and 39 to
                ' 42 add 603. Types 5 to 10, 12, 13 and 23 have fixed targets. Types 0, 11 and 43
                ' to 49 match no case and keep their own number.
                Select Case CodAfast_1
                    Case 1 To 4
                        CodAfast_1 = CodAfast_1 + 602
                    Case 5
                        CodAfast_1 = 1
                    Case 6
                        CodAfast_1 = 607
                    Case 7
                        CodAfast_1 = 2
                    Case 8
                        CodAfast_1 = 608
                    Case 9
                        CodAfast_1 = 23
                    Case 10
                        CodAfast_1 = 634
                    Case 12
                        CodAfast_1 = 609
                    Case 13
                        CodAfast_1 = 636
                    Case 23
                        CodAfast_1 = 637
                    Case 14 To 22
                        CodAfast_1 = CodAfast_1 + 596
                    Case 24 To 38
                        CodAfast_1 = CodAfast_1 + 595
                    Case 39 To 42
                        CodAfast_1 = CodAfast_1 + 603
                End Select

            Else
                ' Primeiro Afastamento
                Menor50_1 = False

                ' Types 50 and above become 500 plus the type, so 55 becomes 555. The code is kept
                ' only if o77CadOcorrenciaNew.BuscaChave finds it with the keys XXX and XX;
                ' otherwise 48 is used.
                CodAfast_1 = 500 + Val(0 & lRsBD.Fields("hafTipoAfastamento").Value)

                lClsOcor.BDClasse = HSIS.BDClasse
                With lClsOcor
                    SetaConexao(.BDConexao)
                    If .BuscaChave(CodAfast_1, "XXX", "XX") = False Then
                        CodAfast_1 = 48
                    End If
                End With
            End If

            lRsBD.MoveNext()

            ' A second record, when present, goes through the same translation into the _2
            ' arguments. Both copies of the table must be changed together to keep the two
            ' absences consistent.
            If Not lRsBD.EOF Then

                pHoras_2 = Val(0 & lRsBD.Fields("HAFHORASAFAST").Value)
                pMin_2 = Val(0 & lRsBD.Fields("HAFMINUTOSAFAST").Value)

                If Val(0 & lRsBD.Fields("hafTipoAfastamento").Value) < 50 Then
                    Menor50_2 = True

                    ' Segundo Afastamento
                    CodAfast_2 = Val(0 & lRsBD.Fields("hafTipoAfastamento").Value)

                    Select Case CodAfast_2
                        Case 1 To 4
                            CodAfast_2 = CodAfast_2 + 602
                        Case 5
                            CodAfast_2 = 1
                        Case 6
                            CodAfast_2 = 607
                        Case 7
                            CodAfast_2 = 2
                        Case 8
                            CodAfast_2 = 608
                        Case 9
                            CodAfast_2 = 23
                        Case 10
                            CodAfast_2 = 634
                        Case 12
                            CodAfast_2 = 609
                        Case 13
                            CodAfast_2 = 636
                        Case 23
                            CodAfast_2 = 637
                        Case 14 To 22
                            CodAfast_2 = CodAfast_2 + 596
                        Case 24 To 38
                            CodAfast_2 = CodAfast_2 + 595
                        Case 39 To 42
                            CodAfast_2 = CodAfast_2 + 603
                    End Select
                Else
                    Menor50_2 = False

                    ' Segundo Afastamento
                    CodAfast_2 = 500 + Val(0 & lRsBD.Fields("hafTipoAfastamento").Value)

                    lClsOcor.BDClasse = HSIS.BDClasse
                    With lClsOcor
                        SetaConexao(.BDConexao)
                        If .BuscaChave(CodAfast_2, "XXX", "XX") = False Then
                            CodAfast_2 = 48
                        End If
                    End With

                End If

            End If

        End If

        CR_fSePessTemAfast_Ponto = lRet

L0:
        If Not lRsBD Is Nothing Then lRsBD.Close()
        lRsBD = Nothing

        lSqlBD = ""

        Exit Function

L1:
        'Caso dê erro por causa de dados não agrupados, não podemos dar Msg de Erro para não atrapalhar o processamento

        oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "Verifica Afastamento Ponto")

        ' -1 lets callers tell an error apart from having no absence. Any outputs set before the
        ' failure keep their values.
        CR_fSePessTemAfast_Ponto = -1
        Resume L0

    End Function

End Module
