Option Strict Off
Option Explicit On

Imports CR77LibLogin.HSIS
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Class o77CRLib

	Public WriteOnly Property CR_TpBanco() As Short
		Set(ByVal Value As Short)
			mvarTipoBanco = Value
		End Set
	End Property

	Public Property CR_UsrNome() As String
		Get
			CR_UsrNome = mvarUsrNome
		End Get
		Set(ByVal Value As String)
			mvarUsrNome = Value
		End Set
	End Property

	Public Property CR_UsrNivel() As Short
		Get
			CR_UsrNivel = mvarUsrNivel
		End Get
		Set(ByVal Value As Short)
			mvarUsrNivel = Value
		End Set
	End Property

	Public ReadOnly Property CR_ValorPassagem() As Double
		Get
			CR_ValorPassagem = mvarValorPassagem
		End Get
	End Property

	Public Property CR_TipoRestricao() As Short
		Get
			CR_TipoRestricao = mvarTipoRestricao
		End Get
		Set(ByVal Value As Short)
			mvarTipoRestricao = Value
		End Set
	End Property

    Public Sub CR_sCarregaFiliaisVincEsp(ByRef pCbFil As VBLibrary.VB6ComboBox, ByVal pModo As Short)

        'Purpose: Monta o Combo de Filiais / Obs: pModo: 1 - Carrega somente Codigos - 2 e 3 Carregam Codigo e Descricao

        Dim sSQL As String
        Dim RdsTmp As ADODB.Recordset
        Dim bContabilidade As Boolean

        ' Errors are skipped silently, so an empty or failed query leaves the combo as it was.
        On Error Resume Next

        sSQL = ""

        ' A level-0 user gets every enabled branch of the company. Other users get only the
        ' branches linked to their access profiles, and DISTINCT removes a branch reached through
        ' more than one profile.
        If mvarUsrNivel = 0 Then 'Usuario Normal
            sSQL = "SELECT filNroFilial, filNomeFilial FROM FILIAL"
            ' Quotes are doubled so that a value containing an apostrophe stays inside the SQL
            ' literal.
            sSQL = sSQL & " WHERE filCodEmpresa = '" & Replace(mvarCodEmpresa, "'", "''") & "'"
            sSQL = sSQL & " AND (filHabilitado = 0 OR filHabilitado Is Null) "
            bContabilidade = True
        Else
            sSQL = "SELECT DISTINCT filNroFilial, filNomeFilial "
            sSQL = sSQL & " FROM CST_SIS_PERFIL_FILIAL, FILIAL"
            sSQL = sSQL & " WHERE CodEmpresa = filCodEmpresa"
            sSQL = sSQL & " AND NroFilial = filNroFilial"
            sSQL = sSQL & " AND CodEmpresa = '" & Replace(mvarCodEmpresa, "'", "''") & "'"
            sSQL = sSQL & " AND (filHabilitado = 0 OR filHabilitado Is Null) "
            sSQL = sSQL & " AND CodPerfil IN"
            sSQL = sSQL & " (SELECT CodPerfil FROM SIS_USUARIO_PERFIL"
            sSQL = sSQL & " WHERE CodUsuario = '" & UCase(Replace(mvarUsrNome, "'", "''")) & "')"
            bContabilidade = False
        End If

        sSQL = sSQL & " ORDER BY filNroFilial ASC"

        RdsTmp = CR77LibLogin.HSIS.BDConexao.Execute(sSQL)

        If RdsTmp.EOF Then
            CR77Lib.oErr.CR_Msg(149, 16, "Filiais") 'Não foram encontradas Filiais.
        Else
            ' "TODAS" is offered only to level-0 users and only in modes 1 and 3. Its ItemData of
            ' 0 stands apart from real branch numbers.
            If (pModo = 1 Or pModo = 3) And bContabilidade Then
                pCbFil.AddItem("TODAS", -1)
                pCbFil.ItemData(pCbFil.NewIndex) = 0
            End If

            Do While Not RdsTmp.EOF
                If pModo = 2 Or pModo = 3 Then
                    pCbFil.AddItem(CR77Lib.oLib.CR_fAjustaDireita(RdsTmp.Fields("FilNroFilial").Value, 4, "0") & " - " & RdsTmp.Fields("filNomeFilial").Value, -1)
                Else
                    pCbFil.AddItem(CR77Lib.oLib.CR_fAjustaDireita(RdsTmp.Fields("FilNroFilial").Value, 4, "0"), -1)
                End If
                ' ItemData keeps the raw branch number, so callers can read it without parsing the
                ' displayed text.
                pCbFil.ItemData(pCbFil.NewIndex) = RdsTmp.Fields("FilNroFilial").Value
                RdsTmp.MoveNext()
            Loop
            ' This selects "TODAS" when it was added, otherwise the first branch.
            pCbFil.ListIndex = 0
        End If

        If Not RdsTmp Is Nothing Then
            RdsTmp.Close()
        End If
        RdsTmp = Nothing

    End Sub

    Public Sub CR_sCarregaGratif(ByRef pGratif As VBLibrary.VB6ComboBox, ByVal pCodPessoa As Integer, ByVal pEmpCargo As String, ByVal pPrivSal As Boolean)

        'Purpose: Rotina que carrega as Gratificações associadas a um determinado Cargo/Matrícula

        Dim sSQL As String
        Dim RdsGrfPess As ADODB.Recordset
        Dim sCodGratif As String
        Dim sDenominGratif As String
        Dim sValor As String

        sSQL = ""

        On Error GoTo CarregaGratificacoes_Error

        ' The combo is emptied first, so a person with no allowances ends with an empty list.
        pGratif.Clear()

        sSQL = "SELECT * FROM GRATIF_PESSOA, GRATIF_VALOR "
        sSQL = sSQL & " WHERE gpsCodPessoa=" & CStr(pCodPessoa)
        sSQL = sSQL & " AND gvlCodEmpresa='" & Replace(pEmpCargo, "'", "''") & "'"
        sSQL = sSQL & " AND gpsCodTabela=gvlCodTabela"
        sSQL = sSQL & " AND gpsDataVigencia=gvlDataVigencia"
        sSQL = sSQL & " AND gpsCodGratificacao=gvlCodGratificacao"
        sSQL = sSQL & " ORDER BY gpsCodTabela, gpsCodGratificacao"

        RdsGrfPess = CR77LibLogin.HSIS.BDConexao.Execute(sSQL)

        If Not RdsGrfPess.EOF Then
            Do While Not RdsGrfPess.EOF
                ' The code is padded or cut to 8 characters and the description padded to 30, so
                ' the columns of the item text line up.
                sCodGratif = Left(Trim(RdsGrfPess.Fields("gvlCodGratificacao").Value) & Space(8), 8)
                sDenominGratif = Trim("" & RdsGrfPess.Fields("gvlDenominacao").Value)
                sDenominGratif = sDenominGratif & Space(30 - Len6(sDenominGratif))

                If pPrivSal = False Then
                    ' Without salary privilege, 12 asterisks fill the same width as the value
                    ' column.
                    sValor = String6(12, "*")
                Else
                    sValor = Format6(RdsGrfPess.Fields("gvlValorGratificacao").Value, "#,##0.00", 0, 0)

                    If Len6(sValor) > 12 Then
                        sValor = sValor
                    Else
                        ' Values are right-aligned in 12 columns; for example, "1,234.50" gets 4
                        ' leading spaces. A value longer than 12 characters is kept whole.
                        sValor = Space(12 - Len6(sValor)) & sValor
                    End If
                End If

                pGratif.AddItem(sCodGratif & " - " & sDenominGratif & "  " & sValor, -1)

                RdsGrfPess.MoveNext()
            Loop
            ' An item is selected only when at least one allowance was loaded.
            pGratif.ListIndex = 0
        End If


Sai_CarregaGratificacoes:
        If Not RdsGrfPess Is Nothing Then
            RdsGrfPess.Close()
        End If
        RdsGrfPess = Nothing
        Exit Sub

CarregaGratificacoes_Error:

        ' After reporting, control resumes at the exit label so the recordset is still closed.
        CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "Carrega Gratificações")
        Resume Sai_CarregaGratificacoes
    End Sub

    Public Function CR_f77BuscaGratificacao(ByVal pCodPessoa As Integer, ByVal pEmpCargo As String) As Double

        'Purpose: Função que calcula o total das Gratificações associadas a um determinado Cargo/Matrícula
        '         Inclusa a partir da cópia integral da rotina "CR_sCarregaGratif"

        Dim sSQL As String
        Dim RdsGrfPess As ADODB.Recordset
        Dim sCodGratif As String
        Dim sDenominGratif As String
        Dim sValor As String
        Dim dValor As Double

        sSQL = ""

        On Error GoTo CarregaGratificacoes_Error

        ' The total is written back only after the loop. On an error the function therefore
        ' returns 0, not a partial sum.
        CR_f77BuscaGratificacao = 0
        dValor = 0

        sSQL = "SELECT * FROM GRATIF_PESSOA, GRATIF_VALOR "
        sSQL = sSQL & " WHERE gpsCodPessoa=" & CStr(pCodPessoa)
        sSQL = sSQL & " AND gvlCodEmpresa='" & Replace(pEmpCargo, "'", "''") & "'"
        sSQL = sSQL & " AND gpsCodTabela=gvlCodTabela"
        sSQL = sSQL & " AND gpsDataVigencia=gvlDataVigencia"
        sSQL = sSQL & " AND gpsCodGratificacao=gvlCodGratificacao"
        sSQL = sSQL & " ORDER BY gpsCodTabela, gpsCodGratificacao"

        RdsGrfPess = CR77LibLogin.HSIS.BDConexao.Execute(sSQL)

        If Not RdsGrfPess.EOF Then
            Do While Not RdsGrfPess.EOF
                ' Each row passes through the "#,##0.00" format before CDbl, so it is rounded to
                ' two decimals before being added.
                sValor = Format6(CR77Lib.oLib.CR_fFormataValor(CStr(RdsGrfPess.Fields("gvlValorGratificacao").Value)), "#,##0.00", 0, 0)
                dValor = dValor + CDbl(sValor)

                RdsGrfPess.MoveNext()
            Loop
        End If

        CR_f77BuscaGratificacao = dValor

Sai_CarregaGratificacoes:
        If Not RdsGrfPess Is Nothing Then
            RdsGrfPess.Close()
        End If
        RdsGrfPess = Nothing
        Exit Function

CarregaGratificacoes_Error:

        CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "Busca Gratificações")
        Resume Sai_CarregaGratificacoes
    End Function

    Public Sub CR_sCarregaTpAltSal(ByRef pLstTpFol As VBLibrary.VB6CheckedListBox)

        'Purpose: Monta a lista de Tipos de Alteração Salarial

        Dim sSQL As String
        Dim RdsTmp As ADODB.Recordset
        Dim rc As Short

        sSQL = ""

        On Error GoTo Err_Carga_TipoFolha

        pLstTpFol.Clear()

        sSQL = "SELECT * FROM HSTSALAR ORDER BY cadcodDetAssunto"
        RdsTmp = CR77LibLogin.HSIS.BDConexao.Execute(sSQL)

        If Not RdsTmp.EOF Then
            Do While Not RdsTmp.EOF
                pLstTpFol.AddItem(RdsTmp.Fields("cadCodDetAssunto").Value & " - " & RdsTmp.Fields("cadDenominacao").Value, -1)
                RdsTmp.MoveNext()
            Loop
        End If

Sai_CarregaTipoFolha:
        If Not RdsTmp Is Nothing Then
            RdsTmp.Close()
        End If

        RdsTmp = Nothing

        sSQL = ""
        Exit Sub

Err_Carga_TipoFolha:
        ' The return code of the error handler decides the next step: 5 skips the failing
        ' statement, 4 runs it again, and anything else leaves through the cleanup label.
        rc = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "Carga Tipos de Alt. Salarial")

        Select Case rc

            Case 5 : Resume Next

            Case 4 : Resume

            Case Else : Resume Sai_CarregaTipoFolha

        End Select
    End Sub

    Public Sub CR_sCarregaTpBeneficiarios(ByRef pCbBenef As VBLibrary.VB6ComboBox)

        'Purpose: Rotina que carrega os tipos de beneficiario, vide "TIPBENEF"

        Dim sSQL As String
        Dim RdsTmp As ADODB.Recordset

        sSQL = ""
        ' Errors are skipped silently, so a failed query leaves the combo empty after the Clear.
        On Error Resume Next

        pCbBenef.Clear()

        sSQL = "SELECT * FROM TIPBENEF ORDER BY cadCodDetAssunto"

        RdsTmp = CR77LibLogin.HSIS.BDConexao.Execute(sSQL)

        Do While Not RdsTmp.EOF
            pCbBenef.AddItem(RdsTmp.Fields("cadCodDetAssunto").Value & "-" & RdsTmp.Fields("cadDenominacao").Value, -1)
            RdsTmp.MoveNext()
        Loop

        ' ListIndex is set only when something was loaded, because an empty combo cannot take
        ' index 0.
        If pCbBenef.ListCount > 0 Then
            pCbBenef.ListIndex = 0
        End If

        If Not RdsTmp Is Nothing Then
            RdsTmp.Close()
        End If

        RdsTmp = Nothing
    End Sub

    Public Sub CR_sCarregaTpFol(ByRef pLstTpFol As VBLibrary.VB6CheckedListBox)

        'Purpose: Monta a lista de Tipos de Folhas

        Dim sSQL As String
        Dim RdsTmp As ADODB.Recordset
        Dim rc As Short

        sSQL = ""

        On Error GoTo Err_Carga_TipoFolha

        pLstTpFol.Clear()

        sSQL = "SELECT * FROM TIPOFOLHA ORDER BY tflCodFolha"
        RdsTmp = CR77LibLogin.HSIS.BDConexao.Execute(sSQL)

        If Not RdsTmp.EOF Then
            Do While Not RdsTmp.EOF
                ' The backslash makes the dot a literal character, so a folha code of 105 is shown
                ' as "01.05".
                pLstTpFol.AddItem(Format6(RdsTmp.Fields("tflCodFolha").Value, "00\.00") & " - " & RdsTmp.Fields("tflDenominRotina").Value, -1)
                RdsTmp.MoveNext()
            Loop
        End If

Sai_CarregaTipoFolha:
        If Not RdsTmp Is Nothing Then
            RdsTmp.Close()
        End If

        RdsTmp = Nothing

        sSQL = ""
        Exit Sub

Err_Carga_TipoFolha:
        ' The return code of the error handler decides the next step: 5 skips the failing
        ' statement, 4 runs it again, and anything else leaves through the cleanup label.
        rc = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "Carga Cód. Folhas")

        Select Case rc

            Case 5 : Resume Next

            Case 4 : Resume

            Case Else : Resume Sai_CarregaTipoFolha

        End Select
    End Sub

    ''' <summary>
    ''' When pVincEspFolhaUsr is False, the result is the same list as CR_sCarregaTpFol.
    ''' </summary>
    Public Sub CR_sCarregaTpFolPerfil(ByRef pLstTpFol As VBLibrary.VB6CheckedListBox, ByVal pVincEspFolhaUsr As Boolean)

        'Purpose: Rotina que carrega os Tipos de Folha em função do Perfil de Acesso

        'Se o parametro CADMATERID.VincEspFolhaUsr - Restrição a Folhas de Pagamento == SIM, todos os valores de Folha que não pertençam  ao Perfil de Acesso do Usuário logado
        '   não serão carregados.

        Dim sSQL As String
        Dim RdsTmp As ADODB.Recordset
        Dim rc As Short

        sSQL = ""

        On Error GoTo Err_Carga_TipoFolha

        pLstTpFol.Clear()

        sSQL = "SELECT * FROM TIPOFOLHA ORDER BY tflCodFolha"
        RdsTmp = CR77LibLogin.HSIS.BDConexao.Execute(sSQL)

        If Not RdsTmp.EOF Then
            Do While Not RdsTmp.EOF
                If pVincEspFolhaUsr Then  'Se a Regra de Vinculação a Folhas do Perfil estiver Habilitada, carrega somente as Folhas Vinculadas

                    ' The profile check runs once per folha row, so the list holds only the folhas
                    ' this routine's profile test accepts.
                    If CR77Lib.oModObj.CR_f76VerifPerfilFolha(RdsTmp.Fields("tflCodFolha").Value) Then
                        pLstTpFol.AddItem(Format6(RdsTmp.Fields("tflCodFolha").Value, "00\.00") & " - " & RdsTmp.Fields("tflDenominRotina").Value, -1)
                    End If

                Else 'Se a Regra de Vinculação a Folhas do Perfil estiver Desabilitada, carrega tdas as Folhas normalmente
                    pLstTpFol.AddItem(Format6(RdsTmp.Fields("tflCodFolha").Value, "00\.00") & " - " & RdsTmp.Fields("tflDenominRotina").Value, -1)
                End If
                RdsTmp.MoveNext()
            Loop
        End If

Sai_CarregaTipoFolha:
        If Not RdsTmp Is Nothing Then
            RdsTmp.Close()
        End If

        RdsTmp = Nothing

        sSQL = ""
        Exit Sub

Err_Carga_TipoFolha:
        ' The return code of the error handler decides the next step: 5 skips the failing
        ' statement, 4 runs it again, and anything else leaves through the cleanup label.
        rc = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "Carga Cód. Folhas")

        Select Case rc

            Case 5 : Resume Next

            Case 4 : Resume

            Case Else : Resume Sai_CarregaTipoFolha

        End Select
    End Sub

    Public Sub CR_sCarregaTpPess(ByRef pCbTpPess As VBLibrary.VB6ComboBox, ByRef pModo As Short)

        'Purpose: Monta o Combo de Tipos de Pessoa
        '         pModo: 0 - Fisica / 1 - Fisica c/ Optante / 2 - Todos os tipos / 3 - Todos os tipos c/ Optante / 4 - Pessoa Física, com Código de Cadastro (Tipo 1) / 5 - idem c/ Optante

        Dim sSQL As String
        Dim RdsTmp As ADODB.Recordset
        Dim iCont As Short
        Dim iNroItem As Short
        Dim sParProvSoc As String
        Dim sParProvSoc0007 As String
        Dim iCompL As Short
        Dim sFiltro0007 As String

        ' Any failure is skipped and execution carries on at the next statement, so no error
        ' reaches the caller.
        On Error Resume Next

        sSQL = ""

        'Verificar se existe Tipo de Pessoa associada a este Usuário
        sParProvSoc = ""
        sParProvSoc0007 = ""

        ' The person-type filter parameter is read only when the ProvSoc parameter is "CST0007".
        ' Otherwise sParProvSoc0007 stays empty and is never used.
        iCompL = CR77Lib.oFAD.CR_fGetParamGEF(0, "", 0, 6, sParProvSoc) 'Obtem o parametro ProvSoc

        If Trim(sParProvSoc) = "CST0007" Then
            iCompL = CR77Lib.oFAD.CR_fGetParamGEF(1, mvarCodEmpresa, 0, 609, sParProvSoc0007) 'Obtem o conteudo do parametro de Filtro de Pessoas
        End If

        'NOVA ROTINA_____________________________________________

        If mvarUsrNivel = 0 Or (mvarUsrNivel > 0 And mvarTipoRestricao < 2) Then 'Contabilidade / Corretor
            'Caso este Usuário NÃO possua Perfil de Acesso, seleciona os tipos de pessoa normalmente, com base na tabela TIPO_PESSOA
            Select Case pModo

                Case 0, 1 'Pessoa Física | Pessoa Física c/ Optante

                    sSQL = "SELECT * FROM TIPO_PESSOA WHERE tppTipoFisJur = 1"

                Case 2, 3 'Todos os Tipos | Todos os Tipos c/ Optante

                    sSQL = "SELECT * FROM TIPO_PESSOA"

                Case 4, 5 'Pessoa Física, com Código de Cadastro c/ Optante

                    sSQL = "SELECT * FROM TIPO_PESSOA WHERE tppTipoFisJur = 1 and tppPesFisCadastro = 1"

            End Select

        Else 'Usuario com restrição de perfil

            Select Case pModo

                Case 0, 1 'Pessoa Física | Pessoa Física c/ Optante

                    sSQL = "SELECT DISTINCT tppCodTipoPessoa, tppDenominacao FROM TIPO_PESSOA, SIS_PERFIL_TIPOPESSOA"
                    sSQL = sSQL & " WHERE tppCodTipoPessoa = CodTipoPessoa AND tppTipoFisJur = 1"
                    sSQL = sSQL & " AND CodPerfil IN"
                    sSQL = sSQL & " (SELECT CodPerfil FROM SIS_USUARIO_PERFIL"
                    sSQL = sSQL & " WHERE CodUsuario = '" & UCase(Replace(mvarUsrNome, "'", "''")) & "')"

                Case 2, 3 'Todos os Tipos | Todos os Tipos c/ Optante

                    sSQL = "SELECT DISTINCT tppCodTipoPessoa, tppDenominacao FROM TIPO_PESSOA, SIS_PERFIL_TIPOPESSOA"
                    sSQL = sSQL & " WHERE tppCodTipoPessoa = CodTipoPessoa"
                    sSQL = sSQL & " AND CodPerfil IN"
                    sSQL = sSQL & " (SELECT CodPerfil FROM SIS_USUARIO_PERFIL"
                    sSQL = sSQL & " WHERE CodUsuario = '" & UCase(Replace(mvarUsrNome, "'", "''")) & "')"

                Case 4, 5 'Pessoa Fisica, com Código de Cadastro | Pessoa Física c/ Optante

                    sSQL = "SELECT DISTINCT tppCodTipoPessoa, tppDenominacao FROM TIPO_PESSOA, SIS_PERFIL_TIPOPESSOA"
                    sSQL = sSQL & " WHERE tppCodTipoPessoa = CodTipoPessoa AND tppTipoFisJur = 1 and tppPesFisCadastro = 1"
                    sSQL = sSQL & " AND CodPerfil IN"
                    sSQL = sSQL & " (SELECT CodPerfil FROM SIS_USUARIO_PERFIL"
                    sSQL = sSQL & " WHERE CodUsuario = '" & UCase(Replace(mvarUsrNome, "'", "''")) & "')"
            End Select
        End If

        'NOVA ROTINA_____________________________________________

        RdsTmp = CR77LibLogin.HSIS.BDConexao.Execute(sSQL)

        iNroItem = 0

        If Not RdsTmp.EOF Then
            If pModo = 1 Or pModo = 3 Or pModo = 5 Then
                pCbTpPess.AddItem("TODOS", -1)
                iNroItem = 1  'Sera carregado primeiro o item "TODOS"
            End If

            iCont = 0

            Do While Not RdsTmp.EOF

                If Trim(sParProvSoc) = "CST0007" Then 'ProvSoc CST0007

                    ' This is a plain substring test of the type code inside the parameter text,
                    ' not a lookup in a split list.
                    iCompL = InStr(sParProvSoc0007, RdsTmp.Fields("tppCodTipoPessoa").Value)

                    If iCompL = 0 Then 'se o tipo de pessoa nao existe na string caracteriscas, nao carrega no combo
                        GoTo Proximo
                    End If
                End If

                If Trim(RdsTmp.Fields("tppCodTipoPessoa").Value) = CR77LibLogin.HSIS.TipoPessoaPadrao Then
                    iCont = iNroItem
                End If

                pCbTpPess.AddItem(RdsTmp.Fields("tppCodTipoPessoa").Value & "-" & RdsTmp.Fields("tppDenominacao").Value, -1)

                iNroItem = iNroItem + 1

Proximo:
                RdsTmp.MoveNext()
            Loop

            pCbTpPess.ListIndex = iCont
        End If

        If Not RdsTmp Is Nothing Then
            RdsTmp.Close()
        End If

        RdsTmp = Nothing
    End Sub

    ''' <summary>
    ''' The list is not cleared here, so new items are appended to whatever the list already holds.
    ''' </summary>
    Public Sub CR_sCarregaTpPessLstBox(ByRef pLstTpPess As VBLibrary.VB6CheckedListBox, ByRef pModo As Short)

        'Purpose: Monta o "checklist box" de Tipos de Pessoa
        '         pModo: 0 - Fisica  / 2 - Todos os tipos  /  4 - Pessoa Física c/ Cod. de Cadastro (TF1 e TP1)

        Dim sSQL As String
        Dim RdsTmp As ADODB.Recordset
        Dim sParProvSoc As String
        Dim sParProvSoc0007 As String
        Dim iCompL As Short
        Dim sFiltro0007 As String

        On Error Resume Next

        sSQL = ""

        'Verificar se existe Tipo de Pessoa associada a este Usuário
        sParProvSoc = ""
        sParProvSoc0007 = ""

        ' The person-type filter parameter is read only when the ProvSoc parameter is "CST0007".
        iCompL = CR77Lib.oFAD.CR_fGetParamGEF(0, "", 0, 6, sParProvSoc) 'Obtem o parametro ProvSoc

        If Trim(sParProvSoc) = "CST0007" Then
            iCompL = CR77Lib.oFAD.CR_fGetParamGEF(1, mvarCodEmpresa, 0, 609, sParProvSoc0007) 'Obtem o conteudo do parametro de Filtro de Pessoas
        End If

        ' This uses the same access rule as CR_sCarregaTpPess, but only modes 0, 2 and 4 apply.
        ' Any other pModo leaves sSQL empty.
        If mvarUsrNivel = 0 Or (mvarUsrNivel > 0 And mvarTipoRestricao < 2) Then 'Contabilidade / Corretor

            'Caso este Usuário NÃO possua Perfil de Acesso, seleciona os tipos de pessoa normalmente, com base na tabela TIPO_PESSOA
            Select Case pModo

                Case 0 'Pessoa Física

                    sSQL = "SELECT * FROM TIPO_PESSOA WHERE tppTipoFisJur = 1"

                Case 2 'Todos os Tipos

                    sSQL = "SELECT * FROM TIPO_PESSOA"

                Case 4 'Pessoa Fisica c/ Código de Cadastro (TF1 e TP1)

                    sSQL = "SELECT * FROM TIPO_PESSOA WHERE tppTipoFisJur = 1 and tppPesFisCadastro = 1"

            End Select

        Else 'Usuario com restrição de perfil

            Select Case pModo

                Case 0 'Pessoa Física

                    sSQL = "SELECT DISTINCT tppCodTipoPessoa, tppDenominacao FROM TIPO_PESSOA, SIS_PERFIL_TIPOPESSOA"
                    sSQL = sSQL & " WHERE tppCodTipoPessoa = CodTipoPessoa AND tppTipoFisJur = 1"
                    sSQL = sSQL & " AND CodPerfil IN"
                    sSQL = sSQL & " (SELECT CodPerfil FROM SIS_USUARIO_PERFIL"
                    sSQL = sSQL & " WHERE CodUsuario = '" & UCase(Replace(mvarUsrNome, "'", "''")) & "')"

                Case 2 'Todos os Tipos

                    sSQL = "SELECT DISTINCT tppCodTipoPessoa, tppDenominacao FROM TIPO_PESSOA, SIS_PERFIL_TIPOPESSOA"
                    sSQL = sSQL & " WHERE tppCodTipoPessoa = CodTipoPessoa"
                    sSQL = sSQL & " AND CodPerfil IN"
                    sSQL = sSQL & " (SELECT CodPerfil FROM SIS_USUARIO_PERFIL"
                    sSQL = sSQL & " WHERE CodUsuario = '" & UCase(Replace(mvarUsrNome, "'", "''")) & "')"

                Case 4 'Pessoa Fisica c/ Código de Cadastro

                    sSQL = "SELECT DISTINCT tppCodTipoPessoa, tppDenominacao FROM TIPO_PESSOA, SIS_PERFIL_TIPOPESSOA"
                    sSQL = sSQL & " WHERE tppCodTipoPessoa = CodTipoPessoa AND tppTipoFisJur = 1 and tppPesFisCadastro = 1"
                    sSQL = sSQL & " AND CodPerfil IN"
                    sSQL = sSQL & " (SELECT CodPerfil FROM SIS_USUARIO_PERFIL"
                    sSQL = sSQL & " WHERE CodUsuario = '" & UCase(Replace(mvarUsrNome, "'", "''")) & "')"

            End Select


        End If

        RdsTmp = CR77LibLogin.HSIS.BDConexao.Execute(sSQL)

        If Not RdsTmp.EOF Then

            Do While Not RdsTmp.EOF

                If Trim(sParProvSoc) = "CST0007" Then 'ProvSoc CST0007

                    ' This is a plain substring test of the type code inside the parameter text.
                    iCompL = InStr(sParProvSoc0007, RdsTmp.Fields("tppCodTipoPessoa").Value)

                    If iCompL = 0 Then 'se o tipo de pessoa nao existe na string caracteriscas, nao carrega no combo
                        GoTo Proximo
                    End If
                End If
                pLstTpPess.AddItem(RdsTmp.Fields("tppCodTipoPessoa").Value & "-" & RdsTmp.Fields("tppDenominacao").Value, -1)

Proximo:
                RdsTmp.MoveNext()
            Loop
        End If

        If Not RdsTmp Is Nothing Then
            RdsTmp.Close()
        End If

        RdsTmp = Nothing
    End Sub

    Public Function f77SequenciaGenerica(ByRef pNomeTabela As String, ByRef pNomeCampo As String) As Integer

        'Purpose: Sequencia Generica (para campos inteiros, com "*" como chave)

        On Error GoTo EXCEP

        Dim sSql As String
        Dim Rds As ADODB.Recordset

        sSql = ""

        f77SequenciaGenerica = 0

        '_______________________________________________________________________________________________________________
        sSql = ""
        ' The table and column names are joined into the SQL text as given, so callers must pass
        ' plain identifiers.
        sSql = sSql & " SELECT MAX(" & pNomeCampo & ") as MaxCod "
        sSql = sSql & " FROM " & pNomeTabela & " "

        Rds = CR77LibLogin.HSIS.BDConexao.Execute(sSql)

        ' A Null MAX means the table has no rows, so numbering starts at 1. Otherwise the result
        ' is the highest value plus one, e.g. 41 gives 42.
        f77SequenciaGenerica = If(Not VBLibrary.VB6VariantMethods.IsNull6(Rds.Fields("MaxCod").Value), Rds.Fields("MaxCod").Value + 1, 1)
        '_______________________________________________________________________________________________________________

Sai_Sequencia_Generica:
        If Not Rds Is Nothing Then
            Rds.Close()
        End If

        Rds = Nothing

        Exit Function

EXCEP:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Carga das Empresas SequenciaGenerica", 0)
        Resume Sai_Sequencia_Generica
    End Function

    ''' <summary>
    ''' No error trap is set here, so a failure reading the database version reaches the caller.
    ''' </summary>
    Public Function fGetNroPackAtual() As Integer
        'busca no banco de dados - str
        Dim pos1 As String
        Dim pos2 As Short
        Dim strVersao As String
        Dim strGetNroPack As String
        Dim intGetNroPack As Short


        strGetNroPack = ""

        strVersao = CR77Lib.oModObj.CR_f76GetDBVersao
        pos1 = InStr(strVersao, "SP")
        pos2 = InStr(strVersao, ")")
        ' The service-pack number is the text between "SP" and the first ")". For a version string
        ' ending in "SP12)", pos1 points at the "S", the digits start two characters later and run
        ' up to the ")", so Val returns 12.
        intGetNroPack = Val(VB.Mid(strVersao, pos1 + 2, pos2 - (pos1 + 2)))


        fGetNroPackAtual = intGetNroPack
    End Function

    ''' <summary>
    ''' Rounds a positive value up to the next whole number by negating it, taking Int (which
    ''' floors) and dropping the sign. For example, 4.1 becomes -4.1, then -5, then 5, while 4.0
    ''' stays 4. A negative input returns its magnitude rounded up, so -4.1 gives 5.
    ''' </summary>
    Public Function RoundUp(ByVal value As Double) As Integer

        If value > 0 Then
            'Makes positive numbers negative
            value = value * (-1)
        End If

        'Find the 'largest' value less than the passed value (i.e. 4.9 becomes 4,
        '         -4.1 becomes -5)
        value = Int(value)

        'Makes negative numbers positive
        value = Abs6(value)

        RoundUp = value

    End Function

    ''' <summary>
    ''' The company code comes from CR77LibLogin.HSIS.CodEmpresa, not from this class's
    ''' mvarCodEmpresa.
    ''' </summary>
    Public Function CR_fBuscaLotPonto(ByVal pCod As String) As String

        'RETORNA O DE PARA DA LOTACAO
        Dim Rds As ADODB.Recordset
        Dim sSql As String
        sSql = "select depara from CPA_LOTACAO where codlotacao = '" & Replace(pCod, "'", "''") & "'"
        sSql = sSql + " and codempresa = '" & Replace(CR77LibLogin.HSIS.CodEmpresa, "'", "''") & "'"

        Rds = CR77LibLogin.HSIS.BDConexao.Execute(sSql)

        If Not Rds.EOF Then
            CR_fBuscaLotPonto = Rds.Fields("DePara").Value

        Else
            ' An unknown lotação code returns an empty string. A query error is not handled here
            ' and reaches the caller.
            CR_fBuscaLotPonto = ""
        End If

        Rds.Close()
        Rds = Nothing
    End Function

End Class
